' Shows the authorisations held in ELS_MOBILE.transponderList as rows of lv1, with the column
' layout chosen by the protocol that lv1.Tag maps to. Load fills the list once, then empties the
' shared transponderList and sets ELS_MOBILE.trspstdF_loaded, which blocks refilling until the
' form is disposed. A new list must therefore be stored before the form is next loaded. Form
' settings are restored on load and saved on closing.
Imports SOLTEDOR.ELS.Mobile.Enums

Public Class trspstdF

    ''' <summary>
    ''' True for the ELS and Mifare protocols; it picks both the column headers and which item
    ''' fields go into sub-items 6 onward.
    ''' </summary>
    Private IsProDevice As Boolean

    Public Sub Unload()
        Me.Close()
    End Sub

    Private Sub trspstdF_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If Me.Visible AndAlso e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub trspstdF_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Application.DoEvents()
        Me.BringToFront()
    End Sub

    Private Sub trspstdF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim G As String
        Dim H As String
        Dim F As Integer
        Dim CPro As String

        ELS_CONSTS_FCTS.LoadFormSettings(Me)
        ' Settings are applied before this check, so they are applied even when the flag stops a
        ' second fill.
        If ELS_MOBILE.trspstdF_loaded Then Exit Sub

        CPro = LCase(lv1.Tag)
        IsProDevice = False
        Select Case FUNCTIONS1.GetProtocolForDeviceType(CPro)
            Case CommunicationProtocol.ELS
                IsProDevice = True
            Case CommunicationProtocol.Mifare
                IsProDevice = True
        End Select

        Me.Text = "Konventionelle Berechtigungen ..."
        With lv1
            .Columns.Add("LfdNr", 60)
            .Columns.Add("T.-Typ", 48)
            .Columns.Add("T.-SerienNr.", 80)
            .Columns.Add("tMode", 48)
            .Columns.Add("GU-von", 95)
            .Columns.Add("GU-bis", 95)
            If IsProDevice Then
                .Columns.Add("sByte1", 48)
                .Columns.Add("sByte4", 48)
                .Columns.Add("ZZone", 48)
            Else
                .Columns.Add("ZZone", 48)
                .Columns.Add("sByte1", 48)
                .Columns.Add("sByte2", 48)
                .Columns.Add("sByte3", 48)
                .Columns.Add("sByte4", 48)
            End If
        End With

        For Each item As DatasetAuthorisation In ELS_MOBILE.transponderList
            ' The list is read up to its first empty slot; entries after a Nothing are not shown.
            If item Is Nothing Then Exit For

            ' F is the zero-based row index, so the first column shows a running number starting
            ' at 1.
            lv1.ListItems.Insert(F, FUNCTIONS1.str0(F + 1, 4, False))
            lv1.xSubItems(F, 1) = FUNCTIONS1.hex0(item.TransponderType, 2)
            lv1.xSubItems(F, 2) = ELS_CONSTS_FCTS.ByteArrayToHexAscii(item.TransponderSerialNumber, False)
            lv1.xSubItems(F, 3) = FUNCTIONS1.hex0(item.TransponderMode, 2)

            ' Date parts are joined as day.month.year hour:minute, with 2000 taken off the year,
            ' so 2023 gives 23.
            G = FUNCTIONS1.str0(item.ValidFrom.Day, 2, False) & "."
            G = G & FUNCTIONS1.str0(item.ValidFrom.Month, 2, False) & "."
            G = G & FUNCTIONS1.str0((item.ValidFrom.Year - 2000), 2, False) & " "
            G = G & FUNCTIONS1.str0(item.ValidFrom.Hour, 2, False) & ":"
            G = G & FUNCTIONS1.str0(item.ValidFrom.Minute, 2, False)
            lv1.xSubItems(F, 4) = G

            H = FUNCTIONS1.str0(item.ValidTo.Day, 2, False) & "."
            H = H & FUNCTIONS1.str0(item.ValidTo.Month, 2, False) & "."
            H = H & FUNCTIONS1.str0((item.ValidTo.Year - 2000), 2, False) & " "
            H = H & FUNCTIONS1.str0(item.ValidTo.Hour, 2, False) & ":"
            H = H & FUNCTIONS1.str0(item.ValidTo.Minute, 2, False)
            lv1.xSubItems(F, 5) = H

            ' Sub-item indices must follow the header order added above for the same branch.
            If IsProDevice Then
                lv1.xSubItems(F, 6) = FUNCTIONS1.hex0(item.SpecialFunction, 2)
                lv1.xSubItems(F, 7) = FUNCTIONS1.hex0(item.SPSBits, 2)
                lv1.xSubItems(F, 8) = CStr(item.WeeklySchedule)
            Else
                lv1.xSubItems(F, 6) = CStr(item.WeeklySchedule)
                lv1.xSubItems(F, 7) = FUNCTIONS1.hex0(item.SpecialFunction, 2)
                lv1.xSubItems(F, 8) = FUNCTIONS1.hex0(item.SPSByte2, 2)
                lv1.xSubItems(F, 9) = FUNCTIONS1.hex0(item.SPSByte3, 2)
                lv1.xSubItems(F, 10) = FUNCTIONS1.hex0(item.SPSBits, 2)
            End If

            F = F + 1
        Next

        ' Errors while scrolling to and focusing the last row are ignored.
        On Error Resume Next
        If lv1.Count > 0 Then
            lv1.ListItems(lv1.Count - 1).EnsureVisible()
            lv1.ListItems(lv1.Count - 1).Focused = True
        End If
        On Error GoTo 0

        ' The list is released after display, so the caller must set a new list before this form
        ' is loaded again.
        ELS_MOBILE.transponderList = Nothing

        ELS_MOBILE.trspstdF_loaded = True

    End Sub

    Private Sub trspstdF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ELS_CONSTS_FCTS.SaveFormSettings(Me)

    End Sub

    Private Sub trspstdF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clearing the flag lets a new instance of the form fill its list.
        ELS_MOBILE.trspstdF_loaded = False
    End Sub
End Class
