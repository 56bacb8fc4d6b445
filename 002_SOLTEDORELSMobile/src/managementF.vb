' Shows a large-icon menu of management screens and opens the chosen one as a modal dialog.
' LoadForm builds the nine menu items on the first call. On later calls, if a master card exists
' in the database, it only changes the fourth item's icon and returns. A click, double click
' (chosen by SINGLECLICK) or Enter sends the focused item to LVI_Menu_ShowClicked. That method
' prepares the matching form and shows it with ShowDialog, then either closes this form (when
' Unloading is set) or brings it back to the front.
Imports SOLTEDOR.ELS.Mobile.FUNCTIONS1

Friend Class managementF

    ''' <summary>
    ''' Maps cursor codes 0, 11 and 13 to the default, wait and app-starting cursors, copies the
    ''' result to the form's controls, then pauses 20.
    ''' </summary>
    Private Property MousePointer() As Integer
        Get
            Return FrmMousePtr
        End Get
        Set(ByVal Value As Integer)
            FrmMousePtr = Value

            Select Case FrmMousePtr
                Case 0
                    MyBase.Cursor = System.Windows.Forms.Cursors.Default
                Case 11
                    MyBase.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Case 13
                    MyBase.Cursor = System.Windows.Forms.Cursors.AppStarting
                Case Else
                    ' Any other code raises run-time error 5, and FrmMousePtr already holds the
                    ' rejected value.
                    Err.Raise(5)
            End Select

            'Set MousePointer of all controls
            Try
                Dim ctl As Control
                ' Only direct child controls are updated, and any error during the loop is
                ' ignored.
                For Each ctl In Me.Controls
                    ctl.Cursor = Me.Cursor
                Next ctl
            Catch
            End Try
            Pause(20)
        End Set
    End Property

    Private Sub BUT_Back_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles BUT_Back.Click
        ' Clearing FormShown keeps managementF_Closing from calling this handler again.
        FormShown = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Public Sub LoadForm()

        ' On repeat calls the counter cycles from 1 to 8. For example, 2 becomes 3 and shows
        ' "GUARD", while 8 becomes 9, resets to 1 and shows "PROT". Exit Sub skips the rebuild, so
        ' the item text is not translated again.
        If FormLoaded Then
            DeviceShowCounter += 1
            If DeviceShowCounter > 8 Then DeviceShowCounter = 1
            If MasterCard.IsMasterCardExistAtDB() And LVI_Menu.Items.Count > 4 Then
                Select Case DeviceShowCounter
                    Case Is = 3, 4
                        LVI_Menu.Items.Item(3).ImageKey = "GUARD"
                    Case Is = 5, 6
                        LVI_Menu.Items.Item(3).ImageKey = "PRO47"
                    Case Is = 7, 8
                        LVI_Menu.Items.Item(3).ImageKey = "ACM"
                    Case Else
                        LVI_Menu.Items.Item(3).ImageKey = "PROT"
                End Select
                Exit Sub
            End If
        End If

        ' Without a master card, or on the first load, the whole menu is rebuilt and the counter
        ' restarts at 1.
        DeviceShowCounter = 1
        FormLoaded = True
        Me.Text = Format2(AppTitle, Translate("txtManagementSmallCaps"))
        LAB_Title.Text = Translate("txtManagementSmallCaps")

        ' Assignment of outsourced message strings
        ' form individual SINGLE buttons
        BUT_Back.Text = Translate("Back")

        LVI_Menu.LargeImageList = ILT_Icons

        'clear items
        If LVI_Menu.Columns.Count > 0 Then
            LVI_Menu.Columns.Clear()
            LVI_Menu.Items.Clear()
        End If

        LVI_Menu.Columns.Add("LVI_Menu", 60)
        ' Each image index equals the item's position, and LVI_Menu_ShowClicked selects the screen
        ' by that position.
        LVI_Menu.Items.Add(Translate("txtTimezones"), 0)
        LVI_Menu.Items.Add(Translate("txtVacations"), 1)
        LVI_Menu.Items.Add(Translate("txtHolidays"), 2)
        LVI_Menu.Items.Add(Translate("txtDevices"), 3)
        LVI_Menu.Items.Add(Translate("txtTransponders"), 4)
        LVI_Menu.Items.Add(Translate("txtEvents"), 5)
        LVI_Menu.Items.Add(Translate("txtPassword"), 6)
        LVI_Menu.Items.Add(Translate("txtSystem"), 7)
        LVI_Menu.Items.Add(Translate("txtSetupSmallCaps"), 8)

        LVI_Menu.View = View.LargeIcon
        LVI_Menu.ArrangeIcons(ListViewAlignment.SnapToGrid)


    End Sub

    Private Sub managementF_Load(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadForm()

    End Sub

    Private Sub managementF_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If FormShown Then BUT_Back_Click(BUT_Back, New System.EventArgs())
    End Sub

    Private FrmMousePtr As Integer
    Dim FormShown As Boolean
    Dim FormLoaded As Boolean

    Private Sub managementF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Resetting FormLoaded makes the next LoadForm call rebuild the menu fully.
        FormLoaded = False
    End Sub

    Private Sub LVI_Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVI_Menu.Click
        ' The static flag blocks a second entry while a modal dialog opened by this handler is
        ' still open.
        Static boolDontShow As Boolean
        If SINGLECLICK = False Then Exit Sub
        If boolDontShow Then Exit Sub
        boolDontShow = True
        LVI_Menu_ShowClicked()
        boolDontShow = False
    End Sub
    Private Sub LVI_Menu_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVI_Menu.DoubleClick
        Static boolDontShow As Boolean
        If SINGLECLICK Then Exit Sub
        If boolDontShow Then Exit Sub
        boolDontShow = True
        LVI_Menu_ShowClicked()
        boolDontShow = False
    End Sub
    Private Sub LVI_Menu_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVI_Menu.KeyUp
        ' Enter opens the item whatever SINGLECLICK is set to, and this path has no reentry guard.
        If e.KeyCode = Keys.Enter Then LVI_Menu_ShowClicked()
    End Sub

    Private Sub LVI_Menu_ShowClicked()
        ' Without a focused item the code beeps and opens nothing.
        If LVI_Menu.FocusedItem Is Nothing Then Beep() : Exit Sub

        ' The wait cursor stays on while the target's LoadForm runs and goes back to the default
        ' before the blocking ShowDialog.
        MousePointer = 11

        Select Case LVI_Menu.FocusedItem.Index
            Case 0
                timezonesF.Loadform()
                MousePointer = 0
                timezonesF.ShowDialog()
            Case 1
                vacationsF.LoadForm()
                MousePointer = 0
                vacationsF.ShowDialog()
            Case 2
                holidaysF.LoadForm()
                MousePointer = 0
                holidaysF.ShowDialog()
            Case 3
                devicesF.LoadForm()
                MousePointer = 0
                devicesF.ShowDialog()
            Case 4
                MousePointer = 0
                ' transpondersF is shown without a LoadForm call.
                transpondersF.ShowDialog()
            Case 5
                Events1F.LoadForm()
                ' Events1F is marked for update and tagged "dev" before it is shown.
                Events1F.SET_EVT_NeedsUpdate(True)
                Events1F.Tag = "dev"
                MousePointer = 0
                Events1F.ShowDialog()
            Case 6
                userF.LoadForm()
                MousePointer = 0
                userF.ShowDialog()
            Case 7
                systemF.LoadForm()
                MousePointer = 0
                systemF.ShowDialog()
            Case 8
                configF.LoadForm()
                MousePointer = 0
                configF.ShowDialog()
            Case 9
                MousePointer = 0
                frm_MasterCardManagement.ShowDialog()
            Case Else
                MousePointer = 0
        End Select
        ' Setting DialogResult closes this modal form with OK. Otherwise, switching TopMost on and
        ' off brings the form back to the front.
        If Unloading Then
            FUNCTIONS1.Pause(50)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Else
            FUNCTIONS1.Pause(50)
            Me.TopMost = True
            FUNCTIONS1.Pause(50)
            Me.TopMost = False
        End If
    End Sub

End Class
