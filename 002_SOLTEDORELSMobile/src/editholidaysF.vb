' Edits one stored holiday slot chosen by a byte index; SetDate must run first to set the slot,
' title the window and load the stored date, or today's date if none is stored. Set splits the
' picked date into day, month, century and two-digit year, saves it and closes with OK. Delete
' removes the slot and closes with OK, and Back closes with Cancel.
Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Connectors

Friend Class editholidaysF

    Private holidayNum As Byte
    Public Sub SetDate(ByVal hNum As Byte)
        holidayNum = hNum
        ' The title shows the index plus one, so slot 0 appears as [1].
        Me.Text = Translation.Translate("txtHoliday") & " [" & hNum + 1 & "]"
        Dim storedHoliday = HolidayDBConnector.Load(holidayNum)
        If storedHoliday IsNot Nothing Then
            ' Rebuilds the full year, e.g. century 20 and year 25 give 2025.
            Me.DateTimePicker1.Value = New Date(storedHoliday.Day.Century * 100 + storedHoliday.Day.Year, storedHoliday.Day.Month, storedHoliday.Day.Day)
        Else
            Me.DateTimePicker1.Value = Date.Now
        End If

    End Sub
    Private Sub editholidaysF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadForm()
    End Sub
    Public Sub LoadForm()
        Me.BUT_Set.Text = Translation.Translate("txtIntervalSet")
        Me.BUT_Del.Text = Translation.Translate("subDelete")
        Me.BUT_Back.Text = Translation.Translate("Back")
    End Sub
    'run set command
    Private Sub BUT_Set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUT_Set.Click
        Dim tholiday As Holiday
        ' For 2025, century is (2025 - 25) / 100 = 20 and year is 25.
        tholiday = New Holiday(holidayNum, _
                               New DayMonthCenturyYear(Me.DateTimePicker1.Value.Day, Me.DateTimePicker1.Value.Month, (Me.DateTimePicker1.Value.Year - Me.DateTimePicker1.Value.Year Mod 100) / 100, Me.DateTimePicker1.Value.Year Mod 100))
        ' Years outside 2000–2099 show an error and return before saving, so the dialog stays
        ' open.
        If Me.DateTimePicker1.Value.Year > 2099 Or Me.DateTimePicker1.Value.Year < 2000 Then
            FUNCTIONS1.MsgBox1(Translation.Translate("txtBadInput"), MsgBoxStyle.Critical, "[!]")
            Exit Sub
        Else
            HolidayDBConnector.Save(tholiday)
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BUT_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUT_Del.Click

        ' Delete is given a Holiday built from the slot number alone.
        HolidayDBConnector.Delete(New Holiday(holidayNum))
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BUT_Back_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUT_Back.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
