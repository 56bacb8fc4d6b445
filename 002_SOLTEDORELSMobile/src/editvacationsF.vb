''' <summary>
''' Edits one numbered vacation period. SetDate must be called first: it records the slot number and
''' fills both date pickers from the stored vacation, or with today's date if none is stored. The
''' Set handler checks that both years fall in 2000–2099 and that the start is not after the end,
''' then saves. The Delete handler removes the slot's record. Both handlers set DialogResult to
''' Cancel whatever the outcome.
''' </summary>
Friend Class editvacationsF
    Inherits System.Windows.Forms.Form
    Dim VacationNum As Byte

    Public Sub SetDate(ByVal vNum As Byte)
        VacationNum = vNum
        ' The title shows the slot number plus one, so slot 0 appears as "[1]".
        Me.Text = Translation.Translate("txtVacations") & " [" & (vNum + 1) & "]"
        'loading days of vacation
        Dim Vacation As Objects.Vacation = Connectors.VacationDBConnector.Load(VacationNum)
        If Vacation IsNot Nothing Then
            ' The full year is rebuilt from century and two-digit year, e.g. century 20 and year
            ' 24 give 2024.
            DateTimePicker1.Value = New Date(Vacation.StartDay.Century * 100 + Vacation.StartDay.Year, Vacation.StartDay.Month, Vacation.StartDay.Day)
            DateTimePicker2.Value = New Date(Vacation.EndDay.Century * 100 + Vacation.EndDay.Year, Vacation.EndDay.Month, Vacation.EndDay.Day)

        Else
            DateTimePicker1.Value = Date.Now
            DateTimePicker2.Value = Date.Now
        End If
    End Sub

    Private Sub BUT_Set_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_Set.Click

        Dim tmpVacation As New Objects.Vacation(VacationNum)

        ' The date is split into century and two-digit year before the range check, e.g. 2024
        ' gives century 20 and year 24. Past the check, the century is always 20.
        tmpVacation.StartDay = New Objects.DayMonthCenturyYear(DateTimePicker1.Value.Day, DateTimePicker1.Value.Month, DateTimePicker1.Value.Year \ 100, DateTimePicker1.Value.Year Mod 100)
        If DateTimePicker1.Value.Year < 2000 Or DateTimePicker1.Value.Year > 2099 Then
            MsgBox1(Translation.Translate("txtBadInput"), MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "[!]")
        Else

            tmpVacation.EndDay = New Objects.DayMonthCenturyYear(DateTimePicker2.Value.Day, DateTimePicker2.Value.Month, DateTimePicker2.Value.Year \ 100, DateTimePicker2.Value.Year Mod 100)
            If DateTimePicker2.Value.Year < 2000 Or DateTimePicker2.Value.Year > 2099 Then
                MsgBox1(Translation.Translate("txtBadInput"), MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "[!]")

            ElseIf DateTimePicker1.Value > DateTimePicker2.Value Then
                MsgBox1(Translation.Translate("txtWrongHolInterval"), MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "[!]")

            ElseIf Not Connectors.VacationDBConnector.Save(tmpVacation) Then
                DLL_DECLARES.PDA_log("VAC: Could not write vacations due to errors [138]")
            End If
        End If

        ' This runs even after an error message, so invalid input is discarded rather than
        ' returned for correction.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub BUT_Del_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_Del.Click
        ' The Vacation passed here carries only the slot number and has no dates set.
        Connectors.VacationDBConnector.Delete(New Objects.Vacation(VacationNum))
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub editvacationsF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadForm()
    End Sub
    Public Sub LoadForm()
        TXT_From.Text = Translation.Translate("txtFrom")
        TXT_To.Text = Translation.Translate("txtTo")
        BUT_Set.Text = Translation.Translate("txtIntervalSet")
        BUT_Del.Text = Translation.Translate("subDelete")
        BUT_Back.Text = Translation.Translate("Back")
    End Sub
End Class
