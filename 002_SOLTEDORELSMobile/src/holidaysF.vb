Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Connectors

Friend Class holidaysF
    Inherits System.Windows.Forms.Form
    Private FormShown As Boolean
    Private FormLoaded As Boolean

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        FormShown = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub holidaysF_Shown(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Fills the list once per showing; the back handler clears the flag.
        If FormShown = False Then
            FormShown = True
            show_holidays()
        End If
    End Sub

    Public Sub LoadForm()
        ' Runs once per instance. The flag is cleared on dispose.
        If FormLoaded = False Then
            FormLoaded = True

            DoEvents()
            Me.Text = Format2(AppTitle, Translate("txtHolidays"))
            LAB_Title.Text = Translate("txtHolidays")
            btnBack.Text = Translate("Back")
            LST_Holidays.HeaderStyle = ColumnHeaderStyle.Nonclickable
        End If
    End Sub

    Private Sub holidaysF_Load(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LoadForm()
    End Sub

    Private Sub holidaysF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FormShown = True Then
            btnBack_Click(btnBack, New System.EventArgs())
        End If
    End Sub

    Private Sub holidaysF_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        FormLoaded = False
    End Sub

    ''' <summary>
    ''' Slots 0 to 31, shown as "[01]" to "[32]"; the row index is the slot number. An empty slot
    ''' shows no date.
    ''' </summary>
    Public Sub show_holidays()
        LST_Holidays.Visible = False
        LST_Holidays.Items.Clear()
        LST_Holidays.Columns.Clear()
        LST_Holidays.Columns.Insert(0, Translate("txtNr"), 50, HorizontalAlignment.Center)
        LST_Holidays.Columns.Insert(1, Translate("txtDate"), 100, HorizontalAlignment.Center)

        For i As Byte = 0 To 31
            Dim item As ListViewItem = LST_Holidays.Items.Add("[" & str0(i + 1, 2) & "]")
            Dim h As Holiday = HolidayDBConnector.Load(i)
            If h IsNot Nothing Then
                item.SubItems.Add(str0(h.Day.Day, 2) & "." & str0(h.Day.Month, 2) & "." & str0(h.Day.Year, 2))
            End If
        Next i

        LST_Holidays.Visible = True
        LST_Holidays.Refresh()
        LST_Holidays.Focus()
    End Sub

    ''' <summary>
    ''' Double-click opens the editor on the selected slot; the list is rebuilt afterwards.
    ''' </summary>
    Private Sub LST_Holidays_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LST_Holidays.DoubleClick
        If LST_Holidays.SelectedIndices.Count > 0 Then
            editholidaysF.LoadForm()
            editholidaysF.SetDate(CByte(LST_Holidays.SelectedIndices(0)))
            editholidaysF.ShowDialog()

            show_holidays()
        End If
    End Sub

    Private Sub LST_Holidays_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LST_Holidays.KeyDown
        If e.KeyCode = Keys.Delete Then
            If LST_Holidays.SelectedIndices.Count > 0 Then
                HolidayDBConnector.Delete(New Holiday(CByte(LST_Holidays.SelectedIndices(0))))
                show_holidays()
            End If
        End If
    End Sub

End Class
