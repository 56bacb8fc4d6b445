Imports SOLTEDOR.ELS.Mobile.Connectors
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class editDevicesF
    Inherits System.Windows.Forms.Form

    Private FormShown As Boolean
    ' Set by show_sps for the radio locks that keep a wait time for the second card, and for the
    ' type whose extended data keeps the anti-passback times (38).
    Private mifareLock, passBackKept As Boolean

    Private Property MousePointer() As Integer
        Get
            MousePointer = FrmMousePtr
        End Get
        Set(ByVal New_MP As Integer)
            FrmMousePtr = New_MP
            ' Only cursor codes 0, 11 and 13 are accepted; any other value raises run-time error 5.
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

#Region " FORMS "
    Private Sub editDevicesF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadForm()
    End Sub

    Private Sub editDevicesF_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If Not FormShown Then
            FormShown = True
            SavedInThisSession = False
        End If
    End Sub

    Private Sub editDevicesF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        FormLoaded = False
    End Sub

    ''' <summary>
    ''' Settings are loaded on every call, the translations once per instance.
    ''' </summary>
    Public Sub LoadForm()
        LoadFormSettings(Me)
        If Not FormLoaded Then
            FormLoaded = True
            DoEvents()
            Me.Text = Format2(ELS_MOBILE.AppTitle, Translate("txtDevices"))
            btnBack.Text = Translate("Back")
            BUT_Save.Text = Translate("txtSaveConfig")
            LAB_SerialNumber.Text = Translate("txt_DeviceNo")
            LAB_DevType.Text = Translate("txtDeviceType")
            LAB_CouplingTime.Text = Translate("txt_ClutchOpenTime")
            LAB_FreeOpenTZ.Text = Translate("txt_OpenTZ")
            LAB_OverrideTZ1.Text = Translate("txtPROToverrideTZs") & " <A>"
            LAB_OverrideTZ2.Text = Translate("txtPROToverrideTZs") & " <B>"
            LAB_SpecialFunction.Text = Translate("txt_SpecialFunction")
            chkBattSaveMode.Text = Translate("txt_BattSaveMode")
            LAB_DepassivNo.Text = Translate("txt_WeeklyBatteryDepassivation")
            LB_BuzzerActive.Text = Translate("Buzzer active")
            LAB_SpsConfig.Text = Translate("txtSPS")
            LAB_Timezone.Text = Translate("txtTimezone")
            MI_AccessList_ChangeTimezone.Text = Translate("subChangeTimezone")
            MI_AccessList_DeselectAll.Text = Translate("subDeselectAll")
            MI_AccessList_SelectAll.Text = Translate("subSelectAll")
            MI_AccessList_ShowDetails.Text = Translate("subShowDetails1")
            MI_NoAccessList_DeselectAll.Text = Translate("subDeselectAll")
            MI_NoAccessList_SelectAll.Text = Translate("subSelectAll")
        End If
    End Sub

    ''' <summary>
    ''' Back clears FormShown, so closing through btnBack does not ask a second time.
    ''' </summary>
    Private Sub editDevicesF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If FormShown Then
            btnBack_Click(btnBack, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Asks to save unsaved changes; any other answer than Yes discards them, so a second call
    ''' (Mono raises FormClosing before Click) does not ask again. OK tells devicesF to refresh its
    ''' list when anything was saved since the form was shown.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        If Not dataSaved Then
            Dim dialog As New frm_SaveChanges
            If dialog.ShowDialog = System.Windows.Forms.DialogResult.Yes Then
                BUT_Save_Click(BUT_Save, New System.EventArgs)
            Else
                dataSaved = True
            End If
            dialog.Dispose()
        End If
        SaveFormSettings(Me)
        FormShown = False
        If SavedInThisSession Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Fills the fields that BUT_Save_Click reads for this device type with the stored values:
    ''' SPS programme and time parameters for ELS-P and AccessManager; coupling time, time zones,
    ''' special function, battery-save mode, depassivation, buzzer and anti-passback times for the
    ''' others. idx is the SPS programme to select, 0 the one stored for the device. A stored value
    ''' the lists don't hold is replaced by the first entry and sets data_modified.
    ''' </summary>
    Private Sub show_sps(ByVal idx As Byte, ByRef data_modified As Boolean)
        Dim dev = DeviceDBConnector.Load(editDeviceID)
        If dev Is Nothing Then Exit Sub
        Dim ext = DeviceExtendedDataDBConnector.Load(dev)
        Dim t As Byte = dev.DeviceType
        Dim sps As Boolean = (t = 21 OrElse t = 50 OrElse t = 52 OrElse t = 54)
        Dim prot As Boolean = False
        Dim unused As Boolean
        mifareLock = False
        passBackKept = (t = 38)
        Select Case t
            Case 64, 65, 73, 75, 77, 79 : prot = True
            Case 38, 40, 41, 45, 46, 47, 71, 72, 83 : mifareLock = True
        End Select
        FRA_Sps.Visible = sps
        FRA_PROT.Visible = Not sps
        ' Only the lock types with external readers keep reader serials; Save would store any left here.
        If Not (t = 38 OrElse t = 46 OrElse t = 50 OrElse t = 52 OrElse t = 54) Then
            TXT_Rd1.Text = "" : TXT_Rd2.Text = "" : TXT_Rd3.Text = ""
        End If
        ExtReaderShown = False
        adapt_reader_fields()
        Dim mode As Byte = DB_GetDbMode()
        If mode > 2 Then mode = 0
        LAB_Modus.Text = Translate("txt_DBMODE") & ": " & Translate(Choose(mode + 1, "txt_DBConv", "txt_DBIndexed", "txt_DBIntelligent"))
        LAB_Modus2.Text = LAB_Modus.Text

        If sps Then
            Dim n, v1, v2, v3, v4, tz, h1, l1, h2, l2, h3, l3, h4, l4, tzHigh, tzValue As Byte
            ELS_readSPSconfig(dev.ID, n, v1, v2, v3, v4, tz, h1, l1, h2, l2, h3, l3, h4, l4, tzHigh, tzValue)
            If idx > 0 Then n = idx
            CMB_SpsSelect.Items.Clear()
            CMB_SpsSelect.Items.Add(New ListBoxItem(Translate("txtNone"), 0))
            For i As Integer = 1 To 31
                Dim desc As String = New String(dllChr(0), 32), field As String = New String(dllChr(0), 20)
                If ELS_getSPSinfo(CByte(i), desc, 0, 0, 0, 0, 0, field, field, field, field) > 0 Then
                    CMB_SpsSelect.Items.Add(New ListBoxItem(i & ": " & desc.TrimEnd(ChrW(0), " "c), i))
                End If
            Next
            select_item(CMB_SpsSelect, n, data_modified)
            ' The inverse of Save: ELS-P keeps every time parameter in tenths, the others only those
            ' flagged 2 (minutes).
            Dim value = Function(h As Byte, l As Byte, v As Byte) CStr((CInt(h) * 256 + l) \ If(t = 21 OrElse v = 2, 10, 1))
            TXT_TimeParameter1.Text = value(h1, l1, v1)
            TXT_TimeParameter2.Text = value(h2, l2, v2)
            TXT_TimeParameter3.Text = value(h3, l3, v3)
            TXT_TimeParameter4.Text = value(h4, l4, v4)
            TXT_TimeParameter5.Text = CStr(tzValue)
        Else
            CMB_CouplingTime.Items.Clear()
            For i As Integer = 1 To 30
                CMB_CouplingTime.Items.Add(New ListBoxItem(CStr(i), i))
            Next
            ' Time zones 0..32, or 255 for none.
            For Each cb As ComboBox In New ComboBox() {CMB_FreeOpenTZ, CMB_OverrideTZ1, CMB_OverrideTZ2, cbOfficeTZ}
                cb.Items.Clear()
                cb.Items.Add(New ListBoxItem("-", 255))
                For i As Integer = 0 To 32
                    cb.Items.Add(New ListBoxItem(CStr(i), i))
                Next
            Next
            ' Depassivation programmes #1..#4 (BatteryDepassivF) are kept as 0..3.
            CMB_DepassivNo.Items.Clear()
            CMB_DepassivNo.Items.Add(New ListBoxItem("-", 255))
            For i As Integer = 0 To 3
                CMB_DepassivNo.Items.Add(New ListBoxItem("#" & (i + 1), i))
            Next
            CMB_DepassivNo.Enabled = prot : CMB_DepassivNo.Visible = prot : LAB_DepassivNo.Visible = prot
            CB_BuzzerActive.Enabled = mifareLock : CB_BuzzerActive.Visible = mifareLock : LB_BuzzerActive.Visible = mifareLock

            ' As show_dev shows it: a stored 0 or 255 counts as unset and shows the default of 20.
            Dim wait As Byte = ext.TimeSecondTransponderShown
            If mifareLock Then TextBoxWaitSecondCard.Text = CStr(If(wait = 0 OrElse wait = 255, 20, wait))
            Dim sf As Byte = dev.Info.SpecialFunction
            select_item(CMB_CouplingTime, dev.Info.CouplingTime, data_modified)
            select_item(CMB_FreeOpenTZ, dev.Info.FreeDoorTZ, data_modified)
            select_item(CMB_OverrideTZ1, dev.Info.OverrideTZ0, data_modified)
            select_item(CMB_OverrideTZ2, dev.Info.OverrideTZ1, data_modified)
            select_item(cbSpecialFunction, sf, data_modified)
            ' Save puts the office time zone of ELS ACM 26 into the device record, and that of
            ' anti-passback and permanently closed into TimeZonePermanentlyClose.
            If t = 38 Then
                select_item(cbOfficeTZ, dev.Info.sFctTZ, data_modified)
            ElseIf sf = 2 OrElse sf = 5 Then
                select_item(cbOfficeTZ, ext.TimeZonePermanentlyClose, data_modified)
            Else
                select_item(cbOfficeTZ, ext.TimeZoneOfficeFeature, data_modified)
            End If
            select_item(CMB_DepassivNo, ext.Depassivation, unused)
            chkBattSaveMode.Checked = (dev.Info.BatteryLevel = 2)
            CB_BuzzerActive.Checked = (DeviceExtendedDataExtensionsDBConnector.Load(dev).BuzzerActive = 1)
            ' Save keeps the anti-passback times in 15-minute slots.
            DTP_PassBack_Time.Value = Date.Today.AddMinutes(15 * (ext.AntiPassBackTime Mod 96))
            DTP_PassBack_ResetTime.Value = Date.Today.AddMinutes(15 * (ext.AntiPassBackResetTime Mod 96))
        End If
    End Sub

    ''' <summary>
    ''' Selects the entry of cb that keeps value; without one, the first entry is selected and
    ''' modified set. An empty list is left as it is.
    ''' </summary>
    Private Sub select_item(ByVal cb As ComboBox, ByVal value As Integer, ByRef modified As Boolean)
        If cb.Items.Count = 0 Then Exit Sub
        For i As Integer = 0 To cb.Items.Count - 1
            If GetItemData(cb, i) = value Then
                cb.SelectedIndex = i
                Exit Sub
            End If
        Next
        cb.SelectedIndex = 0
        modified = True
    End Sub

    ''' <summary>
    ''' Shows the external reader rows in place of the description while ExtReaderShown is set. A
    ''' reader row can be filled once the one before it holds a serial.
    ''' </summary>
    Private Sub adapt_reader_fields()
        LAB_Description.Visible = Not ExtReaderShown
        TXT_Description.Visible = Not ExtReaderShown
        LAB_Rd1.Visible = ExtReaderShown : TXT_Rd1.Visible = ExtReaderShown
        LAB_Rd2.Visible = ExtReaderShown : TXT_Rd2.Visible = ExtReaderShown
        LAB_Rd3.Visible = ExtReaderShown : TXT_Rd3.Visible = ExtReaderShown
        TXT_Rd2.Enabled = (TXT_Rd1.Text <> "") : LAB_Rd2.Enabled = TXT_Rd2.Enabled
        TXT_Rd3.Enabled = (TXT_Rd2.Enabled AndAlso TXT_Rd2.Text <> "") : LAB_Rd3.Enabled = TXT_Rd3.Enabled
        BUT_ExtReader.Text = Translate(If(ExtReaderShown, "Description", "txtExtReader"))
    End Sub

#Region " CONTROLS "
    Private Sub BUT_ExtReader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_ExtReader.Click
        ExtReaderShown = Not ExtReaderShown
        adapt_reader_fields()
    End Sub

    ''' <summary>
    ''' Save reads the reader serials as hex, so anything else is dropped as it is typed.
    ''' </summary>
    Private Sub TXT_Rd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Rd1.TextChanged, TXT_Rd2.TextChanged, TXT_Rd3.TextChanged
        Dim box As TextBox = DirectCast(sender, TextBox)
        Dim s As String = System.Text.RegularExpressions.Regex.Replace(box.Text.ToUpper(), "[^0-9A-F]", "")
        If s <> box.Text Then
            ' Raises TextChanged again with the hex text.
            box.Text = s
            box.SelectionStart = s.Length
            Exit Sub
        End If
        adapt_reader_fields()
        data_changed(sender, e)
    End Sub

    ''' <summary>
    ''' Any edit marks the form unsaved and enables Save.
    ''' </summary>
    Private Sub data_changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Description.TextChanged, _
            CB_BuzzerActive.CheckedChanged, chkBattSaveMode.CheckStateChanged, CMB_CouplingTime.SelectedIndexChanged, _
            CMB_FreeOpenTZ.SelectedIndexChanged, CMB_OverrideTZ1.SelectedIndexChanged, CMB_OverrideTZ2.SelectedIndexChanged, _
            CMB_DepassivNo.SelectedIndexChanged, cbOfficeTZ.SelectedIndexChanged, DTP_PassBack_Time.ValueChanged, _
            DTP_PassBack_ResetTime.ValueChanged, TXT_TimeParameter1.TextChanged, TXT_TimeParameter2.TextChanged, _
            TXT_TimeParameter3.TextChanged, TXT_TimeParameter4.TextChanged, TXT_TimeParameter5.TextChanged, _
            TextBoxWaitSecondCard.TextChanged
        dataSaved = False
        BUT_Save.Enabled = True
    End Sub

    ''' <summary>
    ''' Adapts the controls to the function code of the entry (not its index): 1 four-eyes, 3 and 4
    ''' office function and 5 permanently closed take a time zone, 2 anti-passback takes one and the
    ''' pass-back times where they are kept; the radio locks wait for the second card with 1, 3 and 4.
    ''' </summary>
    Private Sub cbSpecialFunction_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSpecialFunction.SelectedIndexChanged
        Dim code As Integer = 0
        If cbSpecialFunction.SelectedIndex >= 0 Then code = GetItemData(cbSpecialFunction, cbSpecialFunction.SelectedIndex)
        cbOfficeTZ.Enabled = (code > 0) : lblOfficeTZ.Enabled = (code > 0)
        If code > 0 Then lblOfficeTZ.Text = cbSpecialFunction.Text & " TZ"
        Dim waitTime As Boolean = mifareLock AndAlso (code = 1 OrElse code = 3 OrElse code = 4)
        LabelWaitSecondCard.Visible = waitTime : TextBoxWaitSecondCard.Visible = waitTime
        Dim passBack As Boolean = passBackKept AndAlso code = 2
        LB_PassBack_Time.Visible = passBack : DTP_PassBack_Time.Visible = passBack
        LB_PassBack_ResetTime.Visible = passBack : DTP_PassBack_ResetTime.Visible = passBack
        data_changed(sender, e)
    End Sub

    ''' <summary>
    ''' Puts the chosen SPS programme into TXT_SpsConfigNum, which Save reads, and opens the time
    ''' parameters the programme uses (flag 2 = minutes).
    ''' </summary>
    Private Sub CMB_SpsSelect_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_SpsSelect.SelectedIndexChanged
        If CMB_SpsSelect.SelectedIndex < 0 Then Exit Sub
        Dim n As Byte = CByte(GetItemData(CMB_SpsSelect, CMB_SpsSelect.SelectedIndex))
        Dim v1, v2, v3, v4, tz As Byte
        Dim desc As String = New String(dllChr(0), 32)
        Dim f1 As String = New String(dllChr(0), 20), f2 As String = f1, f3 As String = f1, f4 As String = f1
        ELS_getSPSinfo(n, desc, v1, v2, v3, v4, tz, f1, f2, f3, f4)
        TXT_SpsConfigNum.Text = CStr(n)
        show_time_parameter(TXT_TimeParameter1, LAB_TimeParameter1, LAB_Sec1, v1, f1)
        show_time_parameter(TXT_TimeParameter2, LAB_TimeParameter2, LAB_Sec2, v2, f2)
        show_time_parameter(TXT_TimeParameter3, LAB_TimeParameter3, LAB_Sec3, v3, f3)
        show_time_parameter(TXT_TimeParameter4, LAB_TimeParameter4, LAB_Sec4, v4, f4)
        TXT_TimeParameter5.Enabled = (tz > 0)
        data_changed(sender, e)
    End Sub

    Private Sub show_time_parameter(ByVal box As TextBox, ByVal name As Label, ByVal unit As Label, ByVal valid As Byte, ByVal field As String)
        box.Enabled = (valid > 0)
        name.Text = field.TrimEnd(ChrW(0), " "c)
        unit.Text = If(valid = 2, "min", "sec")
    End Sub

    ''' <summary>
    ''' Save keeps time parameters 1 to 4 only below 999 and time zone parameter 5 only up to 32.
    ''' </summary>
    Private Sub TXT_TimeParameter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_TimeParameter1.Leave, _
            TXT_TimeParameter2.Leave, TXT_TimeParameter3.Leave, TXT_TimeParameter4.Leave, TXT_TimeParameter5.Leave
        Dim box As TextBox = DirectCast(sender, TextBox)
        Dim v As Integer = valI(box.Text)
        If v < 0 OrElse v >= If(box Is TXT_TimeParameter5, 33, 999) Then
            MsgBox1(Translate("txtBadInput"), MsgBoxStyle.Exclamation, "[!]")
            box.Text = "0"
        End If
    End Sub
#End Region

#Region "ACCESS LIST BUTTONS ADD / REMOVE "
    Private Sub BUT_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUT_Add.Click
        move_selected(LST_NoAccess, LST_Access)
    End Sub

    Private Sub BUT_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUT_Remove.Click
        move_selected(LST_Access, LST_NoAccess)
    End Sub

    ''' <summary>
    ''' Moves the selected transponders to the other list; Save then writes time zone 32 for the
    ''' access list and 255 for the other.
    ''' </summary>
    Private Sub move_selected(ByVal source As ListBox, ByVal target As ListBox)
        If source.Items.Count < 1 Then Exit Sub
        MousePointer = 11
        ' The selected items are taken first: Mono keeps the selected indices as items are removed.
        For Each item As Object In New ArrayList(source.SelectedItems)
            target.Items.Add(item)
            source.Items.Remove(item)
        Next
        LAB_Access.Text = Translate("txtAuthorized") & " (" & LST_Access.Items.Count & ")"
        LAB_NoAccess.Text = Translate("txtNotAuthorized") & " (" & LST_NoAccess.Items.Count & ")"
        MousePointer = 0
        data_changed(source, System.EventArgs.Empty)
    End Sub
#End Region

End Class
