''' <summary>
''' A Windows Forms dialog that lists recorded events from ELS_MOBILE.eventList in the list view
''' lv1, one row per event, showing date, time, transponder type and serial, event code and a
''' translated event text. The form's Tag gives how many events to show and lv1.Tag holds the device
''' type string, which decides how the text is looked up and whether an extra column appears. A
''' shared flag, events2F_loaded, makes Load fill the list only once, and Disposed clears it again.
''' Form settings are restored on Load and saved on closing, and Escape closes the form.
''' </summary>
Public Class events2F
    ''' <summary>
    ''' Set in Load when the device type string starts with "4"; it adds the "#-LfdNr" column,
    ''' filled from EventNumber.
    ''' </summary>
    Private IsProDevice As Boolean
    Private IsBslDevice As Boolean

    Public Sub Unload()
        Me.Close()
    End Sub
    Private Sub eventsF_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Escape only closes the form while it is visible.
        If Me.Visible Then
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Escape
                    Me.Close()
            End Select
        End If
    End Sub

    Private Sub eventsF_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Application.DoEvents()
        Me.BringToFront()
    End Sub

    Private Sub eventsF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Holds the event as a byte array for the Mifare text lookup; it is replaced by
        ' GetAsByteArray in the loop.
        Dim v(14) As Byte

        ' Skips the whole fill if the shared flag says the list is already built.
        If ELS_MOBILE.events2F_loaded Then Exit Sub

        Dim sk As String
        Dim first As Int32
        Dim li As Integer
        Dim UID As Integer
        Dim LfdNr As Int32
        Dim ed As DatasetEvent
        Dim deviceTypeString As String = CStr(Me.lv1.Tag)
        IsProDevice = Microsoft.VisualBasic.Strings.Left(deviceTypeString, 1) = "4"

        LoadFormSettings(Me)

        Me.Text = "Ereignisse ..."

        Me.lv1.Columns.Add("LfdNr", 60)
        Me.lv1.Columns.Add("Er.-Datum", 80)
        Me.lv1.Columns.Add("Er.-Zeit", 60)
        Me.lv1.Columns.Add("#", 20)
        Me.lv1.Columns.Add("T.-Typ", 45)
        Me.lv1.Columns.Add("T.-SerienNr.", 80)
        Me.lv1.Columns.Add("Er.-Nr.", 40)
        Me.lv1.Columns.Add("Er.-Text", 200)
        If IsProDevice Then
            Me.lv1.Columns.Add("#-LfdNr", 60)
        End If
        ' Index 7 is the event-text column; the same call runs again on every resize.
        Me.lv1.FitColumnWidth0(7, 200)

        ' Number of events to show; with 0 or less the loop below adds no rows.
        first = valI(CStr(Me.Tag))

        ' Prefixes the device type with "&H" so it reads as a hex literal, e.g. "4A" becomes
        ' "&H4A".
        EventCodesELS.Preload_EventCodesTranslationStings("&H" & deviceTypeString)

        For LfdNr = 0 To first - 1
            If ELS_MOBILE.eventList IsNot Nothing Then
                ed = ELS_MOBILE.eventList(LfdNr)
                If ed IsNot Nothing Then
                    ' Row label is LfdNr + 1, so the first event is numbered from 1, not 0.
                    Me.lv1.ListItems.Insert(LfdNr, str0(LfdNr + 1, 4, False))
                    'set column 1 "index"
                    Me.lv1.set_xSubItems(LfdNr, 1, str0(ed.DateTime.Day, 2, False) & "." & str0(ed.DateTime.Month, 2, False) & "." & ed.DateTime.Year)
                    'set column 2 "Datum"
                    Me.lv1.set_xSubItems(LfdNr, 2, str0(ed.DateTime.Hour, 2, False) & ":" & str0(ed.DateTime.Minute, 2, False) & ":" & str0(ed.DateTime.Second, 2, False))
                    'set column 3 "Zeit"
                    Me.lv1.set_xSubItems(LfdNr, 3, CStr(UID))
                    'set column 4 "TT"
                    Me.lv1.set_xSubItems(LfdNr, 4, hex0(ed.EventType, 2))
                    'set column 5 "Transponder-Typ"
                    sk = ""
                    ' Joins the first four serial bytes as two hex digits each, giving eight
                    ' characters.
                    For li = 0 To 3
                        sk = sk & hex0(ed.TransponderSerialNumber(li), 2)
                    Next
                    'set column 6 "Transponder-Serien-Nr."
                    Me.lv1.set_xSubItems(LfdNr, 5, sk)
                    'set column 7 "Event-Code"
                    Me.lv1.set_xSubItems(LfdNr, 6, CStr(ed.EventCode))

                    ' The protocol for the device type picks the text source; None shows a
                    ' placeholder text.
                    Select Case GetProtocolForDeviceType(deviceTypeString)
                        Case SOLTEDOR.ELS.Mobile.Enums.CommunicationProtocol.ELS
                            'set column 8 "Event-Text"
                            Me.lv1.set_xSubItems(LfdNr, 7, EventCodesELS.GetEventText(ed.EventCode))
                        Case SOLTEDOR.ELS.Mobile.Enums.CommunicationProtocol.Mifare
                            v = ed.GetAsByteArray()
                            Me.lv1.set_xSubItems(LfdNr, 7, EventCodesMifare.GetEventText(v, deviceTypeString))
                        Case SOLTEDOR.ELS.Mobile.Enums.CommunicationProtocol.None
                            Me.lv1.set_xSubItems(LfdNr, 7, "Unknown device type")
                    End Select

                    If IsProDevice Then
                        Me.lv1.set_xSubItems(LfdNr, 8, CStr(ed.EventNumber))
                    End If

                End If
            End If
        Next LfdNr

        ' Scrolls to the last row and focuses it; errors from setting Focused are ignored.
        If Me.lv1.Count > 0 Then
            Me.lv1.ListItems(Me.lv1.Count - 1).EnsureVisible()
            On Error Resume Next
            Me.lv1.ListItems(Me.lv1.Count - 1).Focused = True
            On Error GoTo 0
        End If

        ' Marks the list as built, so a further Load exits early.
        events2F_loaded = True
    End Sub

    Private Sub eventsF_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.lv1.FitColumnWidth0(7, 200)
    End Sub

    Private Sub eventsF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    Private Sub eventsF_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the flag so the next instance of the form fills its list again.
        events2F_loaded = False
    End Sub
End Class
