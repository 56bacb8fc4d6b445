' Shows fifteen numbered vacation slots, adding start and end dates for each slot where
' VacationDBConnector.Load returns a record. LoadForm applies captions and list styling once per
' form instance, guarded by FormLoaded, which Disposed resets. The Shown handler fills the list
' the first time the form appears. Double-clicking a row opens editvacationsF for that slot and
' refills the list afterwards, and the Delete key removes the selected slot and refills it.
Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Connectors

Friend Class vacationsF
    Inherits System.Windows.Forms.Form
    Public editVacationsF_Open As Boolean
    ''' <summary>
    ''' Set on the first Shown event and cleared by Back, so the list is built once per showing and
    ''' FormClosing can tell whether Back still has to run.
    ''' </summary>
    Private FormShown As Boolean
    Private FormLoaded As Boolean

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ' Cleared before DialogResult is set: setting it closes the dialog and raises FormClosing,
        ' which then sees False and does not call this handler a second time.
        FormShown = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub vacationsF_Shown(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If FormShown = False Then
            FormShown = True
            show_vacations()
        End If

    End Sub

    Public Sub LoadForm()

        If FormLoaded = False Then
            FormLoaded = True

            DoEvents()
            Me.Text = Format2(AppTitle, Translate("txtVacations"))

            LAB_Title.Text = Translate("txtVacations")

            btnBack.Text = Translate("Back")

            LST_Vacations.SmallImageList = ILT_Icons
            LST_Vacations.HeaderStyle = ColumnHeaderStyle.Nonclickable
        End If
    End Sub

    Private Sub vacationsF_Load(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LoadForm()


    End Sub

    Private Sub vacationsF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FormShown = True Then
            btnBack_Click(btnBack, New System.EventArgs())
        End If
    End Sub
    Private Sub vacationsF_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        ' Reset so that a later LoadForm on a new instance applies the captions and list styling
        ' again.
        FormLoaded = False
    End Sub
    Public Sub show_vacations()

        LST_Vacations.Visible = False
        ' Items and columns are rebuilt from scratch on every refresh, so the row position always
        ' equals the slot index.
        LST_Vacations.Items.Clear()
        LST_Vacations.Columns.Clear()
        LST_Vacations.Columns.Insert(0, Translate("txtNr"), 50, HorizontalAlignment.Center)
        LST_Vacations.Columns.Insert(1, Translate("txtFrom"), 75, HorizontalAlignment.Center)
        LST_Vacations.Columns.Insert(2, Translate("txtTo"), 75, HorizontalAlignment.Center)


        ' Slots are indexed 0 to 14. The label shows the one-based number padded to two digits, so
        ' i = 4 gives "[05]".
        For i As Byte = 0 To 14
            LST_Vacations.Items.Insert(i, "[" & Microsoft.VisualBasic.Strings.Right("00" & CStr(i + 1), 2) & "]", 0)
            Dim b As Vacation = VacationDBConnector.Load(i)
            If b Is Nothing = False Then
                ' A row inserted just above has only its label subitem, so the Insert branch is
                ' the one normally taken.
                If LST_Vacations.Items(i).SubItems.Count > 1 Then
                    ' Each date part is padded to two digits and only the last two digits of the
                    ' year are kept, so day 7 of month 3 gives "07.03." followed by those two year
                    ' digits.
                    LST_Vacations.Items(i).SubItems(1).Text = Microsoft.VisualBasic.Strings.Right("00" & b.StartDay.Day, 2) & "." & Microsoft.VisualBasic.Strings.Right("00" & b.StartDay.Month, 2) & "." & Microsoft.VisualBasic.Strings.Right("00" & b.StartDay.Year, 2)
                Else
                    LST_Vacations.Items(i).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, Microsoft.VisualBasic.Strings.Right("00" & b.StartDay.Day, 2) & "." & Microsoft.VisualBasic.Strings.Right("00" & b.StartDay.Month, 2) & "." & Microsoft.VisualBasic.Strings.Right("00" & b.StartDay.Year, 2)))
                End If

                If LST_Vacations.Items(i).SubItems.Count > 2 Then
                    LST_Vacations.Items(i).SubItems(2).Text = Microsoft.VisualBasic.Strings.Right("00" & b.EndDay.Day, 2) & "." & Microsoft.VisualBasic.Strings.Right("00" & b.EndDay.Month, 2) & "." & Microsoft.VisualBasic.Strings.Right("00" & b.EndDay.Year, 2)
                Else
                    LST_Vacations.Items(i).SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, Microsoft.VisualBasic.Strings.Right("00" & b.EndDay.Day, 2) & "." & Microsoft.VisualBasic.Strings.Right("00" & b.EndDay.Month, 2) & "." & Microsoft.VisualBasic.Strings.Right("00" & b.EndDay.Year, 2)))
                End If

            End If
        Next i

        LST_Vacations.Visible = True
        LST_Vacations.Refresh()
        LST_Vacations.Focus()

    End Sub


    Private Sub LST_Vacations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LST_Vacations.DoubleClick
        If Not LST_Vacations.SelectedIndices Is Nothing AndAlso LST_Vacations.SelectedIndices.Count > 0 Then
            editvacationsF.LoadForm()
            ' The selected row index is passed as the slot number, since rows are inserted in slot
            ' order.
            editvacationsF.SetDate(CByte(LST_Vacations.SelectedIndices(0)))
            editvacationsF.ShowDialog()

            ' Refilled after the modal dialog returns so that any edit made there shows in the
            ' list.
            show_vacations()
        End If

    End Sub

    Private Sub LST_Vacations_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LST_Vacations.KeyDown
        If e.KeyCode = Keys.Delete Then
            If Not LST_Vacations.SelectedIndices Is Nothing AndAlso LST_Vacations.SelectedIndices.Count > 0 Then
                ' The Vacation passed here is built from the slot index alone.
                VacationDBConnector.Delete(New Vacation(CByte(LST_Vacations.SelectedIndices(0))))
                show_vacations()
            End If
        End If
    End Sub


End Class
