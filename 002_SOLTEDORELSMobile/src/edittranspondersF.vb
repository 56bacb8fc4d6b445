' Edits one transponder: its names, its validity period, and which devices grant it access.
' set_trdID2edit finds the record's database ID, then show_dev and show_trd fill the two device
' lists and the fields from the database. Edits to the fields or moves between the lists clear
' dataSaved2 and enable Save. BUT_Save_Click rounds the validity minutes, writes the transponder
' and a lock plan for every listed device, calls DB_Save and reloads both views. Closing or Back
' offers to save pending changes, and the form returns OK only if a save ran while it was shown.
Imports Microsoft.VisualBasic.Compatibility.VB6

Friend Class edittranspondersF
#Region " PROPERTIES "
    ''' <summary>
    ''' Set on the first Shown and cleared by Back, so the Back logic runs only once per showing
    ''' when the window is closed, and savedinthissession is reset only at the start of a showing.
    ''' </summary>
    Dim FormShown As Boolean
    ''' <summary>
    ''' Makes LoadForm translate the captions once per instance; Disposed clears it.
    ''' </summary>
    Dim FormLoaded As Boolean
    Private trdID As Integer
    Private trdType As Enums.TransponderType
    ''' <summary>
    ''' Database record ID of the transponder being edited, used as the key for Load, lock plan
    ''' lookups and saves; trdID is only used together with the type in Find.
    ''' </summary>
    Private ID2edit2 As Integer
    ''' <summary>
    ''' True while the screen matches the database: edit handlers clear it and enable Save, the
    ''' timezone change requires it, and Back prompts to save when it is False.
    ''' </summary>
    Private dataSaved2 As Boolean
    Private FrmMousePtr As Integer
    ''' <summary>
    ''' Maps 0, 11 and 13 to the default, wait and app-starting cursors and raises error 5 for any
    ''' other value; the cursor is copied to each direct child control, errors there are ignored,
    ''' and then Pause(20) is called.
    ''' </summary>
    Private Property MousePointer() As Integer
        Get
            MousePointer = FrmMousePtr
        End Get
        Set(ByVal New_MP As Integer)
            FrmMousePtr = New_MP
            Select Case FrmMousePtr
                Case 0
                    Me.Cursor = Cursors.Default
                Case 11
                    Me.Cursor = Cursors.WaitCursor
                Case 13
                    Me.Cursor = Cursors.AppStarting
                Case Else
                    Err.Raise(5)
            End Select
            Try
                For Each ctl As Control In Me.Controls
                    ctl.Cursor = Me.Cursor
                Next
            Catch
            End Try
            Pause(20)
        End Set
    End Property
    ''' <summary>
    ''' Public entry point: converts the byte type to the enum and looks the transponder up by type
    ''' and UID, falling back to record ID 3000 when Find returns Nothing. Filling the controls
    ''' fires the TextChanged and ValueChanged handlers, which mark the form dirty, so dataSaved2
    ''' and the Save button must be reset after both show calls.
    ''' </summary>
    Public Sub set_trdID2edit(ByVal trdType As Byte, ByVal trdID As Integer)
        Me.trdID = trdID
        Me.trdType = CType(trdType, Enums.TransponderType)
        Dim oTransponder As Objects.Transponder = TransponderDBConnector.Find(Me.trdType, Me.trdID)
        If oTransponder IsNot Nothing Then
            ID2edit2 = oTransponder.ID
        Else
            ID2edit2 = 3000
        End If
        show_dev()
        show_trd()
        dataSaved2 = True
        BUT_Save.Enabled = False
    End Sub
#End Region
#Region " FORMS "
    Private Sub edittranspondersF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadForm()
    End Sub
    Private Sub edittranspondersF_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If Not FormShown Then
            FormShown = True
            savedinthissession = False
        End If
    End Sub
    ''' <summary>
    ''' Window settings are restored on every Load, but the captions are translated only on the
    ''' first Load of this instance.
    ''' </summary>
    Sub LoadForm()
        LoadFormSettings(Me)

        If Not FormLoaded Then
            FormLoaded = True
            DoEvents()

            Me.Text = Format2(ELS_MOBILE.AppTitle, Translate("txtTransponders"))

            btnBack.Text = Translate("Back")
            BUT_Save.Text = Translate("txtSaveConfig")

            LAB_Access.Text = Translate("txtAuthorized")
            LAB_NoAccess.Text = Translate("txtNotAuthorized")

            LAB_SerialNumber.Text = Translate("txtTrdID")
            LAB_TrdType.Text = Translate("txtTransponderType")
            LAB_Firstname.Text = Translate("txtFirstname")
            LAB_Lastname.Text = Translate("txtSurname")

            TXT_Valid.Text = Translate("txtValid")
            TXT_From.Text = Translate("txtFrom")
            TXT_To.Text = Translate("txtTo")

            MI_AccessList_ChangeTimezone.Text = Translate("subChangeTimezone")
            MI_AccessList_DeselectAll.Text = Translate("subDeselectAll")
            MI_AccessList_SelectAll.Text = Translate("subSelectAll")
            MI_AccessList_ShowDetails.Text = Translate("subShowDetails1")

            MI_NoAccessList_DeselectAll.Text = Translate("subDeselectAll")
            MI_NoAccessList_SelectAll.Text = Translate("subSelectAll")

        End If
    End Sub
    ''' <summary>
    ''' Closing the window while it is shown goes through the Back logic, so it also prompts to
    ''' save; BUT_Back_Click clears FormShown, so when Back itself closes the form by setting
    ''' DialogResult, this does not run twice.
    ''' </summary>
    Private Sub edittranspondersF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If FormShown Then
            BUT_Back_Click(btnBack, New System.EventArgs)
        End If
    End Sub
    Private Sub BUT_Back_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ' Yes saves through the same handler as the Save button; any other answer discards the
        ' edits and the form still closes.
        If Not dataSaved2 Then
            Using dialog As New frm_SaveChanges
                Select Case dialog.ShowDialog
                    Case Windows.Forms.DialogResult.Yes
                        BUT_Save_Click(BUT_Save, New System.EventArgs)
                End Select
            End Using
        End If
        SaveFormSettings(Me)
        FormShown = False
        ' OK tells the caller that at least one save ran since the form was shown, even if later
        ' edits were discarded; setting DialogResult closes a modal form.
        If savedinthissession Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub
    Private Sub edittranspondersF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        FormLoaded = False
    End Sub
    Private Sub edittranspondersF_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Each panel gets half of the FRA_Devices width less 55, using integer division; for
        ' example, a width of 255 gives 100 for each panel.
        Dim pnWidth As Integer = (FRA_Devices.Width - 55) \ 2
        Panel8.Width = pnWidth
        Panel4.Width = pnWidth
    End Sub
    ''' <summary>
    ''' Loads by record ID and fills nothing when Load returns Nothing. The serial number is the
    ''' type byte in two hex digits, a dot, then the UID in eight, both via hex0; unknown types show
    ''' their quoted hex code, and both names are cut to 20 characters and right-trimmed.
    ''' </summary>
    Private Sub show_trd()
        Dim oTransponder As Objects.Transponder = TransponderDBConnector.Load(ID2edit2)
        If oTransponder IsNot Nothing Then
            TXT_SerialNumber.Text = hex0(CByte(oTransponder.TransponderType), 2) & "." & hex0(oTransponder.TransponderUID, 8)
            Select Case oTransponder.TransponderType
                Case Enums.TransponderType.HITAG2
                    TXT_TrdType.Text = Translate("txtHitag2")
                Case Enums.TransponderType.HITAG1
                    TXT_TrdType.Text = Translate("txtHitag1")
                Case Enums.TransponderType.HITAGS
                    TXT_TrdType.Text = Translate("txtHitagS")
                Case Enums.TransponderType.EM1
                    TXT_TrdType.Text = Translate("txtEM1")
                Case Enums.TransponderType.EM2
                    TXT_TrdType.Text = Translate("txtEM2")
                Case Enums.TransponderType.DEISTER2
                    TXT_TrdType.Text = Translate("txtDeister")
                Case Enums.TransponderType.DEISTER3
                    TXT_TrdType.Text = Translate("txtDeister")
                Case Else
                    TXT_TrdType.Text = "<Unknown transponder type: " & AddChr34(hex0(CByte(oTransponder.TransponderType), 2)) & ">"
            End Select
            TXT_Firstname.Text = RTrim(Mid(oTransponder.FirstName, 1, 20))
            TXT_Lastname.Text = RTrim(Mid(oTransponder.Surname, 1, 20))
            DTP_from.Value = oTransponder.ValidFrom
            DTP_to.Value = oTransponder.ValidTo
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds both lists by probing device IDs 0 to 199, skipping devices that do not load or do
    ''' not match the transponder type. A device with a loadable lock plan for this transponder goes
    ''' to the authorized list, with its description cut to 40 characters and its timezone appended
    ''' in brackets. Any other device goes to the second list with its full description. Every item
    ''' carries the device ID as its data, which Save and the menus read back, and rebuilding the
    ''' lists drops any selection.
    ''' </summary>
    Sub show_dev()
        Dim oTransponder As Objects.Transponder = TransponderDBConnector.Load(ID2edit2)
        If Not oTransponder Is Nothing Then
            MousePointer = 11
            LST_Access.Visible = False
            LST_NoAccess.Visible = False
            LST_Access.Items.Clear()
            LST_NoAccess.Items.Clear()
            For devID As Integer = 0 To 199
                Dim oDevice As Objects.Device = Connectors.DeviceDBConnector.Load(CByte(devID))
                If oDevice IsNot Nothing Then
                    If Check_If_Device_And_Transponder_Go_Together(oDevice.DeviceType, CByte(oTransponder.TransponderType)) Then

                        Dim oLockPlan As Objects.LockPlan = Connectors.LockPlanDBConnector.Load(devID, ID2edit2)
                        If oLockPlan IsNot Nothing Then
                            LST_Access.Items.Add(New ListBoxItem(RTrim(Mid(oDevice.Description, 1, 40)) & " [" & oLockPlan.TimeZone & "]", devID))
                        Else
                            LST_NoAccess.Items.Add(New ListBoxItem(RTrim(oDevice.Description), devID))
                        End If

                    End If
                End If
            Next devID
            LST_Access.Visible = True
            LST_NoAccess.Visible = True
            LAB_Access.Text = Translate("txtAuthorized") & " (" & LST_Access.Items.Count & ")"
            LAB_NoAccess.Text = Translate("txtNotAuthorized") & " (" & LST_NoAccess.Items.Count & ")"

            MousePointer = 0
        End If
    End Sub
#End Region
#Region " MENUS "
    ''' <summary>
    ''' Hides the list while looping so it is not redrawn for each item, for this and the other
    ''' select and deselect handlers.
    ''' </summary>
    Private Sub MI_AccessList_SelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_AccessList_SelectAll.Click
        LST_Access.Visible = False
        For i As Integer = 0 To LST_Access.Items.Count - 1
            LST_Access.SetSelected(i, True)
        Next i
        LST_Access.Visible = True
    End Sub

    Private Sub MI_AccessList_DeselectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_AccessList_DeselectAll.Click
        LST_Access.Visible = False
        For i As Integer = 0 To LST_Access.Items.Count - 1
            LST_Access.SetSelected(i, False)
        Next i
        LST_Access.Visible = True

    End Sub

    ''' <summary>
    ''' Reads the lock plan of the selected authorized entry. The three special-function bytes are
    ''' joined into one 24-character string, and character position j is reported as number 25-j, so
    ''' a "1" only in the last position gives "&lt;1&gt; " and one in the first gives "&lt;24&gt; ".
    ''' Each byte is also shown as two hex digits, for example 5 as "05". An entry added but not yet
    ''' saved has no lock plan, so the user is asked to save first.
    ''' </summary>
    Private Sub MI_AccessList_ShowDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_AccessList_ShowDetails.Click
        Dim oLockPlan As Objects.LockPlan = Connectors.LockPlanDBConnector.Load(GetItemData(LST_Access, LST_Access.SelectedIndex), ID2edit2)
        If oLockPlan IsNot Nothing Then
            Dim lst_sps As String = ""
            Dim lp As String = Bin8(oLockPlan.SPS1) & Bin8(oLockPlan.SPS2) & Bin8(oLockPlan.SPS3)
            For j As Integer = 24 To 1 Step -1
                If Mid(lp, j, 1) = "1" Then
                    lst_sps &= "<" & 25 - j & "> "
                End If
            Next j
            If lst_sps = "" Then lst_sps = Translate("txtNone")
            Dim tmpstr As String
            Dim oTransponder As Objects.Transponder = TransponderDBConnector.Load(ID2edit2)
            If oTransponder IsNot Nothing Then
                ' The access mode comes from the transponder record, not from the lock plan.
                Select Case oTransponder.TransponderAccessMode
                    Case Enums.TransponderAccessMode.Access
                        tmpstr = Translate("txtTransponderNormal")
                    Case Enums.TransponderAccessMode.PermanentlyOpen
                        tmpstr = Translate("txtTransponderPOpen")
                    Case Enums.TransponderAccessMode.PermanentlyClose
                        tmpstr = Translate("txtTransponderPClose")
                    Case Else
                        tmpstr = Translate("txtNone")
                End Select
            Else
                tmpstr = Translate("txtNone")
            End If
            MsgBox1(Translate("txtTimezone") & ": " & oLockPlan.TimeZone & vbNewLine & Translate("subSpecialFunction") & ": " & vbNewLine & _
                    lst_sps & " [" & Microsoft.VisualBasic.Right("00" & Hex(oLockPlan.SPS1), 2) & _
                     Microsoft.VisualBasic.Right("00" & Hex(oLockPlan.SPS2), 2) & _
                     Microsoft.VisualBasic.Right("00" & Hex(oLockPlan.SPS3), 2) & "]" & vbNewLine & _
                    Translate("txtTransponderFunction") & ": " & tmpstr, MsgBoxStyle.Information, "[!]")
        Else
            MsgBox1(Translate("txtSaveChangesFirst"), MsgBoxStyle.Critical, "[!]")
        End If
    End Sub

    Private Sub MI_AccessList_ChangeTimezone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_AccessList_ChangeTimezone.Click
        ' The new timezone is written straight into lock plans loaded from the database, so it is
        ' allowed only when no list moves are pending; entries moved but not yet saved would have
        ' no lock plan to change.
        If dataSaved2 Then
            If timezonesDialogF.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim newTimezone As Byte = timezonesDialogF.TZ
                ' Accepts 1 to 32 inclusive; 0 or 33, for example, is rejected and nothing is
                ' saved.
                If newTimezone < 1 Or newTimezone > 32 Then
                    MsgBox1(Translate("txtBadInput"), MsgBoxStyle.Critical, "[!]")
                Else
                    Dim counter As Integer = 0
                    ' Only selected entries that have a lock plan are changed and counted, and the
                    ' count is reported afterward.
                    For index As Integer = 0 To LST_Access.Items.Count - 1
                        If LST_Access.GetSelected(index) Then
                            Dim oLockPlan As Objects.LockPlan = Connectors.LockPlanDBConnector.Load(GetItemData(LST_Access, index), ID2edit2)
                            If oLockPlan IsNot Nothing Then
                                oLockPlan.TimeZone = newTimezone
                                Connectors.LockPlanDBConnector.Save(oLockPlan)
                                counter += 1
                            End If
                        End If
                    Next index

                    ' Rebuilds the list so the bracketed timezones in the item texts show the new
                    ' value.
                    show_dev()
                    MsgBox1(Translate("txtChangedTimezone") & " " & newTimezone & vbNewLine & Translate("txtChangedDevices") & " " & counter, MsgBoxStyle.Information, "[!]")
                End If
            End If
        Else
            MsgBox1(Translate("txtSaveChangesFirst"), MsgBoxStyle.Critical, "[!]")
        End If
    End Sub
    Private Sub MI_NoAccessList_SelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_NoAccessList_SelectAll.Click
        LST_NoAccess.Visible = False
        For i As Integer = 0 To LST_NoAccess.Items.Count - 1
            LST_NoAccess.SetSelected(i, True)
        Next i
        LST_NoAccess.Visible = True
    End Sub

    Private Sub MI_NoAccessList_DeselectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_NoAccessList_DeselectAll.Click
        LST_NoAccess.Visible = False
        For i As Integer = 0 To LST_NoAccess.Items.Count - 1
            LST_NoAccess.SetSelected(i, False)
        Next i
        LST_NoAccess.Visible = True
    End Sub

#End Region

#Region " CONTROLS "
#Region "ACCESS LIST BUTTONS ADD / REMOVE "
    ''' <summary>
    ''' Moves the selected entries, keeping their text and device ID; nothing is written to the
    ''' database until Save.
    ''' </summary>
    Private Sub BUT_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUT_Add.Click
        'move no-access-devices to access-device-list
        If LST_NoAccess.Items.Count < 1 Then Exit Sub
        MousePointer = 11
        LST_Access.Visible = False : LST_NoAccess.Visible = False
        Dim i As Integer = 0
        ' The index advances only when an item stays, because RemoveAt shifts later items down.
        ' With A, B, C and A and B selected: A is moved from 0, B is now at 0 and is moved, C is
        ' not selected, i becomes 1 and the loop ends.
        While i < LST_NoAccess.Items.Count
            If LST_NoAccess.GetSelected(i) Then
                LST_Access.Items.Add(New ListBoxItem(GetItemString(LST_NoAccess, i), GetItemData(LST_NoAccess, i)))
                LST_NoAccess.Items.RemoveAt(i)
            Else
                i += 1
            End If
        End While
        LST_Access.Visible = True
        LST_NoAccess.Visible = True
        LAB_Access.Text = Translate("txtAuthorized") & " (" & LST_Access.Items.Count & ")"
        LAB_NoAccess.Text = Translate("txtNotAuthorized") & " (" & LST_NoAccess.Items.Count & ")"
        MousePointer = 0
        dataSaved2 = False
        BUT_Save.Enabled = True
    End Sub

    ''' <summary>
    ''' Mirror of BUT_Add_Click; moved items keep the bracketed timezone in their text until
    ''' show_dev rebuilds the lists.
    ''' </summary>
    Private Sub BUT_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUT_Remove.Click
        'move access-devices to no-access-device-list
        If LST_Access.Items.Count < 1 Then Exit Sub
        MousePointer = 11
        LST_Access.Visible = False : LST_NoAccess.Visible = False
        Dim i As Integer = 0
        While i < LST_Access.Items.Count
            If LST_Access.GetSelected(i) Then
                LST_NoAccess.Items.Add(New ListBoxItem(GetItemString(LST_Access, i), GetItemData(LST_Access, i)))
                LST_Access.Items.RemoveAt(i)
            Else
                i += 1
            End If
        End While
        LST_Access.Visible = True
        LST_NoAccess.Visible = True
        LAB_Access.Text = Translate("txtAuthorized") & " (" & LST_Access.Items.Count & ")"
        LAB_NoAccess.Text = Translate("txtNotAuthorized") & " (" & LST_NoAccess.Items.Count & ")"
        MousePointer = 0
        dataSaved2 = False
        BUT_Save.Enabled = True
    End Sub
#End Region
    ''' <summary>
    ''' Set for the duration of a save; the date picker handlers check it, so writing the rounded
    ''' times back into the pickers does not mark the form dirty again.
    ''' </summary>
    Dim saving As Boolean = False
    ''' <summary>
    ''' Set by every save attempt, even one stopped by an inverted period. Back reads it to choose
    ''' the DialogResult, and it is reset on the first Shown.
    ''' </summary>
    Dim savedinthissession As Boolean = False
    Private Sub BUT_Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_Save.Click
        ' A second call while a save is running returns at once; saving is cleared at the very
        ' end, after DB_Save, or when an inverted validity period stops the save.
        If saving = True Then Exit Sub
        saving = True
        savedinthissession = True

        Dim toMinute As Byte

        ' Marked as saved before the pickers are rewritten, so the form ends in the saved state;
        ' the inverted-period exit restores the dirty state.
        dataSaved2 = True
        BUT_Save.Enabled = False

        Dim add_cnt As Integer = 0
        Dim add_cnt2 As Integer = 0
        Dim add_cnt3 As Integer = 0
        MousePointer = 11

        ' set minutes on 0, 10, 20, 30, 40, 50
        Dim dtFrom As Date = DTP_from.Value
        Dim dtTo As Date = DTP_to.Value
        ' The grid values used are indexes 0 to 7: 0, 10, 15, 20, 30, 40, 45, 50.
        Dim accuracy() As Byte = {0, 10, 15, 20, 30, 40, 45, 50, 0}
        Dim fromMinute As Byte
        Dim I As Byte
        ' The From minute is rounded up to the next grid value. Above 50 the loop ends with I = 8
        ' and falls back to 50, so 12 becomes 15, 45 stays 45, 55 becomes 50, and 0 stays 0.
        If dtFrom.Minute > 0 Then
            For I = 1 To 7
                If dtFrom.Minute <= accuracy(I) Then
                    fromMinute = accuracy(I)
                    Exit For
                End If
            Next
            If I = 8 Then
                fromMinute = 50
            End If
        Else
            fromMinute = 0
        End If
        ' The To minute is rounded down to the largest grid value not above it. For 37, the first
        ' value above it is 40 at index 4, so index 3 gives 30; 9 gives 0, and 55 runs the whole
        ' loop and gives 50.
        For I = 0 To 6
            If dtTo.Minute < accuracy(I + 1) Then
                toMinute = accuracy(I)
                Exit For
            End If
            toMinute = accuracy(I + 1)
        Next

        ' get date/time values
        Dim vdf_DD As Byte = dtFrom.Day
        Dim vdf_MM As Byte = dtFrom.Month
        ' Years are kept as a byte offset from 2000, so 2024 becomes 24; an offset above 99 is
        ' rejected below.
        Dim vdf_YY As Byte
        If dtFrom.Year >= 2000 Then
            vdf_YY = dtFrom.Year - 2000
        Else
            vdf_YY = dtFrom.Year
        End If
        Dim vdf_hh As Byte = dtFrom.Hour
        Dim vdf_min As Byte = fromMinute

        Dim vdt_DD As Byte
        Dim vdt_MM As Byte
        Dim vdt_YY As Byte
        Dim vdt_hh As Byte
        Dim vdt_min As Byte
        ' A From year beyond 2099 shows a message, forces the offset to 0 and skips the To fields
        ' and the picker rewrite. Otherwise a To year beyond 2099 is clamped to 99 after a
        ' message.
        If vdf_YY > 99 Then
            MsgBox1(Translate("txtBadInput") & vbNewLine & vdf_YY & " != 2000...2099", MsgBoxStyle.Critical, "[!]")
            vdf_YY = 0
        Else
            vdt_DD = dtTo.Day
            vdt_MM = dtTo.Month
            If dtTo.Year >= 2000 Then
                vdt_YY = dtTo.Year - 2000
            Else
                vdt_YY = dtTo.Year
            End If
            vdt_hh = dtTo.Hour
            vdt_min = toMinute
            If vdt_YY > 99 Then
                MsgBox1(Translate("txtBadInput") & vbNewLine & vdt_YY & " != 2000...2099", MsgBoxStyle.Critical, "[!]")
                vdt_YY = 99
            End If
            ' The user is told when rounding changed either minute, with both times shown as
            ' dd.mm.20yy hh:mm.
            If dtFrom.Minute <> fromMinute Or dtTo.Minute <> toMinute Then
                MsgBox1(Translate("txtUpdateValidity") & vbNewLine & _
                        Translate("txtFrom") & " " & Microsoft.VisualBasic.Right("00" & vdf_DD, 2) & "." & Microsoft.VisualBasic.Right("00" & vdf_MM, 2) & ".20" & Microsoft.VisualBasic.Right("00" & vdf_YY, 2) & " " & Microsoft.VisualBasic.Right("00" & vdf_hh, 2) & ":" & Microsoft.VisualBasic.Right("00" & vdf_min, 2) & vbNewLine & _
                        Translate("txtTo") & " " & Microsoft.VisualBasic.Right("00" & vdt_DD, 2) & "." & Microsoft.VisualBasic.Right("00" & vdt_MM, 2) & ".20" & Microsoft.VisualBasic.Right("00" & vdt_YY, 2) & " " & Microsoft.VisualBasic.Right("00" & vdt_hh, 2) & ":" & Microsoft.VisualBasic.Right("00" & vdt_min, 2), MsgBoxStyle.Exclamation, "[!]")
            End If
            ' The pickers are rewritten with the rounded minutes and zero seconds and then read
            ' back, so the tick comparison below uses the rounded times.
            DTP_from.Value = New Date(dtFrom.Year, dtFrom.Month, dtFrom.Day, dtFrom.Hour, fromMinute, 0)
            DTP_to.Value = New Date(dtTo.Year, dtTo.Month, dtTo.Day, dtTo.Hour, toMinute, 0)
            dtFrom = DTP_from.Value
            dtTo = DTP_to.Value
        End If

        ' A From time later than the To time, after rounding, aborts before any database write;
        ' equal times pass. The dirty state, the Save button and the saving flag are restored so
        ' the user can correct the period and retry.
        If dtFrom.Ticks > dtTo.Ticks Then
            MsgBox1(Translate("txtBadInput") & vbNewLine & Microsoft.VisualBasic.Right("00" & vdt_DD, 2) & "." & Microsoft.VisualBasic.Right("00" & vdt_MM, 2) & ".20" & Microsoft.VisualBasic.Right("00" & vdt_YY, 2) & " < " & Microsoft.VisualBasic.Right("00" & vdf_DD, 2) & "." & Microsoft.VisualBasic.Right("00" & vdf_MM, 2) & ".20" & Microsoft.VisualBasic.Right("00" & vdf_YY, 2) & " !", MsgBoxStyle.Critical, "[!]")
            MousePointer = 0
            dataSaved2 = False
            BUT_Save.Enabled = True
            saving = False
            Exit Sub
        End If


        ' The record gets the trimmed names and a period rebuilt from the byte fields, with the
        ' year offset plus 2000, and is then saved and logged.
        Dim oTransponder As Objects.Transponder = TransponderDBConnector.Load(ID2edit2)
        If oTransponder IsNot Nothing Then
            Dim oTransponderEncryptionMode As Byte = CByte(oTransponder.TransponderEncryptionMode)
            oTransponder.Surname = RTrim(TXT_Lastname.Text)
            oTransponder.FirstName = RTrim(TXT_Firstname.Text)
            oTransponder.ValidFrom = New Date(vdf_YY + 2000, vdf_MM, vdf_DD, vdf_hh, vdf_min, 0)
            oTransponder.ValidTo = New Date(vdt_YY + 2000, vdt_MM, vdt_DD, vdt_hh, vdt_min, 0)
            TransponderDBConnector.Save(oTransponder)
            Dim tmpstr2 As String = "TRD-CONF: transponder gets new name: " & RTrim(TXT_Lastname.Text) & ", " & RTrim(TXT_Firstname.Text) & " [0112]"
            PDA_log(tmpstr2)

        End If

        ' For each authorized entry, an existing lock plan is left untouched and counted as
        ' unchanged; a missing one is created with the value 32 and three zero bytes. The device
        ' ID comes from the item data.
        For X As Integer = 0 To LST_Access.Items.Count - 1
            Dim oDevice As Objects.Device = Connectors.DeviceDBConnector.Load(CByte(GetItemData(LST_Access, X)))
            If oDevice IsNot Nothing Then
                Dim oLockPlan As Objects.LockPlan = Connectors.LockPlanDBConnector.Load(oDevice.ID, ID2edit2)
                If oLockPlan IsNot Nothing Then
                    add_cnt += 1
                Else
                    Connectors.LockPlanDBConnector.Save(New Objects.LockPlan(oDevice.ID, ID2edit2, 32, 0, 0, 0))
                    add_cnt2 += 1
                End If
            End If
        Next X

        ' Every unauthorized entry gets a lock plan saved with the value 255 and zero bytes,
        ' whatever it had before.
        For X As Integer = 0 To LST_NoAccess.Items.Count - 1
            Dim oDevice As Objects.Device = Connectors.DeviceDBConnector.Load(CByte(GetItemData(LST_NoAccess, X)))
            If oDevice IsNot Nothing Then
                Connectors.LockPlanDBConnector.Save(New Objects.LockPlan(oDevice.ID, ID2edit2, 255, 0, 0, 0))
                add_cnt3 += 1
            End If
        Next X

        Dim tmpstr As String = "DEV-CONF: " & add_cnt2 & " transponders have been added (access) [0113]"
        PDA_log(tmpstr)
        tmpstr = "DEV-CONF: " & add_cnt & " transponders stay unchanged (access) [0114]"
        PDA_log(tmpstr)
        tmpstr = "DEV-CONF: " & add_cnt3 & " transponders without locking plan (no access) [0115]"
        PDA_log(tmpstr)

        MousePointer = 0
        MousePointer = 11
        ' The splash is shown and refreshed so it is visible during DB_Save(False, True) and
        ' hidden afterward; then both views reload from the database.
        splashF.Show()
        splashF.BringToFront()
        splashF.Refresh()
        DB_Save(False, True)
        splashF.Hide()
        MousePointer = 0
        saving = False
        show_trd()
        show_dev()
    End Sub
#End Region
    ''' <summary>
    ''' Any name edit marks the form unsaved and enables Save; the last-name handler below does the
    ''' same.
    ''' </summary>
    Private Sub TXT_Firstname_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Firstname.TextChanged
        dataSaved2 = False
        BUT_Save.Enabled = True
    End Sub

    Private Sub TXT_Lastname_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Lastname.TextChanged
        dataSaved2 = False
        BUT_Save.Enabled = True
    End Sub

    ''' <summary>
    ''' Picker changes count as edits only outside a save; the To picker handler works the same way.
    ''' </summary>
    Private Sub DTP_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTP_from.ValueChanged
        If saving = False Then
            dataSaved2 = False
            BUT_Save.Enabled = True
        End If
    End Sub

    Private Sub DTP_to_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTP_to.ValueChanged
        If saving = False Then
            dataSaved2 = False
            BUT_Save.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Show details and the timezone change read the selected entry, so they are enabled only when
    ''' one is selected; select and deselect all are enabled whenever the list has items.
    ''' </summary>
    Private Sub ContextMenuAccessList_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuAccessList.Opening
        If LST_Access.SelectedIndex = -1 Then
            MI_AccessList_ShowDetails.Enabled = False
            MI_AccessList_ChangeTimezone.Enabled = False
            If LST_Access.Items.Count > 0 Then
                MI_AccessList_SelectAll.Enabled = True
                MI_AccessList_DeselectAll.Enabled = True
            Else
                MI_AccessList_SelectAll.Enabled = False
                MI_AccessList_DeselectAll.Enabled = False
            End If
        Else
            MI_AccessList_SelectAll.Enabled = True
            MI_AccessList_DeselectAll.Enabled = True

            MI_AccessList_ShowDetails.Enabled = True
            MI_AccessList_ChangeTimezone.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' This menu offers only select and deselect all, enabled when the list is not empty.
    ''' </summary>
    Private Sub ContextMenuNoAccessList_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuNoAccessList.Opening
        If LST_NoAccess.Items.Count > 0 Then
            MI_NoAccessList_SelectAll.Enabled = True
            MI_NoAccessList_DeselectAll.Enabled = True
        Else
            MI_NoAccessList_SelectAll.Enabled = False
            MI_NoAccessList_DeselectAll.Enabled = False
        End If
    End Sub
End Class
