''' <summary>
''' Lets the user view and edit four sets of device parameters, each stored as a six-byte record
''' read with ELS_DBgetELSdevDB1 and written with ELS_DBsetELSdevDB1. Each set is shown as two
''' checkboxes, an hour list and a weekday list. On Load, LoadForm fills all four groups once,
''' guarded by FormLoaded, which Disposed resets. Save writes the groups in order 0 to 3, and the
''' dialog returns OK only if every write succeeded. The MousePointer property drives the cursor,
''' and closing is refused while it is non-zero.
''' </summary>
Public Class BatteryDepassivF
    ''' <summary>
    ''' Cursor code behind MousePointer; FormClosing checks it to block closing during a save.
    ''' </summary>
    Dim FrmMousePtr As Integer
    Dim FormLoaded As Boolean

    Private Property MousePointer() As Integer
        Get
            MousePointer = FrmMousePtr
        End Get
        Set(ByVal Value As Integer)
            FrmMousePtr = Value
            ' Only 0, 11 and 13 are accepted; any other value raises error 5 after the field has
            ' already been stored.
            Select Case FrmMousePtr
                Case 0 : Me.Cursor = Cursors.Default
                Case 11 : Me.Cursor = Cursors.WaitCursor
                Case 13 : Me.Cursor = Cursors.AppStarting
                Case Else
                    Err.Raise(5)
            End Select
            Dim CC As Control
            Try
                ' Gives every top-level control the form's cursor; an exception from any control
                ' is swallowed.
                For Each CC In Controls
                    CC.Cursor = Cursor
                Next CC
            Catch ex As Exception
            End Try
            Pause(20)
        End Set
    End Property
    Private Sub btnBack_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    'save
    Private Sub btnSave_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim Index As Integer
        Dim RetC As Boolean

        MousePointer = 11
        Index = 0
        ' Saves groups 0 to 3 and stops at the first group that returns False, so RetC reflects
        ' the last attempt.
        Do
            RetC = SaveParams(Index)
            If RetC = False Then Exit Do
            Index = Index + 1
        Loop Until Index > 3
        ' If group 2 has no hour selected, groups 0 and 1 are already written, and the form stays
        ' open with the normal cursor.
        If RetC = True Then
            Pause(200)
            MousePointer = 0
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else : MousePointer = 0
        End If
    End Sub

    Private Sub LoadParams(ByVal p As Integer)
        Dim txtHour As Label
        Dim txtWeekday As Label
        Dim chkEvents As Windows.Forms.CheckBox
        Dim chkSignal As Windows.Forms.CheckBox
        Dim cbHour As skctrl4.ctrl_cb
        Dim cbWeekday As skctrl4.ctrl_cb
        Dim i As Integer, Idx As Integer
        Dim B0 As Byte
        Dim arr() As Byte


        ' Maps the group index to its set of controls; any other index leaves without touching a
        ' control.
        Select Case p
            Case 0 : txtHour = lblHour1 : txtWeekday = lblWeekday1 : chkEvents = chkServiceEvents1 : chkSignal = chkSignaling1 : cbHour = cbHour1 : cbWeekday = cbWeekday1
            Case 1 : txtHour = lblHour2 : txtWeekday = lblWeekday2 : chkEvents = chkServiceEvents2 : chkSignal = chkSignaling2 : cbHour = cbHour2 : cbWeekday = cbWeekday2
            Case 2 : txtHour = lblHour3 : txtWeekday = lblWeekday3 : chkEvents = chkServiceEvents3 : chkSignal = chkSignaling3 : cbHour = cbHour3 : cbWeekday = cbWeekday3
            Case 3 : txtHour = lblHour4 : txtWeekday = lblWeekday4 : chkEvents = chkServiceEvents4 : chkSignal = chkSignaling4 : cbHour = cbHour4 : cbWeekday = cbWeekday4
            Case Else : Exit Sub
        End Select
        chkEvents.Text = Format2(Translate("txtEvents"), Translate("ELSP_event100"))
        chkSignal.Text = Translate("ELSP_event227")
        txtHour.Text = Translate("txt_HourOfExecution") 'Stunde der Ausfuehrung
        txtWeekday.Text = Translate("txt_Weekday") 'Wochentag
        ' fill listboxes
        With cbHour
            .Clear()
            ' ItemData equals the hour, so a stored hour of 0 or above 23 matches no item and
            ' leaves the list unselected.
            For i = 1 To 23 'hours of execution
                Idx = .AddItem(str0(i, 2, False), -1)
                .set_ItemData(Idx, i)
            Next i
        End With
        With cbWeekday
            .Clear()
            ' ItemData runs from 0 for Monday to 6 for Sunday, matching byte 5 of the record.
            Idx = .AddItem(Translate("txtMon"), -1)
            .set_ItemData(Idx, 0)
            Idx = .AddItem(Translate("txtTue"), -1)
            .set_ItemData(Idx, 1)
            Idx = .AddItem(Translate("txtWed"), -1)
            .set_ItemData(Idx, 2)
            Idx = .AddItem(Translate("txtThu"), -1)
            .set_ItemData(Idx, 3)
            Idx = .AddItem(Translate("txtFri"), -1)
            .set_ItemData(Idx, 4)
            Idx = .AddItem(Translate("txtSat"), -1)
            .set_ItemData(Idx, 5)
            Idx = .AddItem(Translate("txtSun"), -1)
            .set_ItemData(Idx, 6)
        End With
        ' In the record, byte 0 holds flags (bit 4 events, bit 0 signalling), byte 2 holds the
        ' hour and byte 5 the weekday; bytes 1, 3 and 4 are read but not shown.
        ReDim arr(5)
        ELS_DBgetELSdevDB1(p, arr(0))
        ' preset form objects :
        B0 = arr(0)
        chkEvents.Checked = ((B0 And &H10) = &H10)  ' REGISTER.message0
        chkSignal.Checked = ((B0 And &H1) = &H1)  'REGISTER.message0
        B0 = arr(1)
        With cbHour
            B0 = arr(2)
            ' Selects the first item whose ItemData equals the stored byte.
            For i = 0 To .Items.Count - 1
                If .get_ItemData(i) = B0 Then .SelectedIndex = i : Exit For
            Next i
        End With
        B0 = arr(3)
        B0 = arr(4)
        With cbWeekday
            B0 = arr(5)
            For i = 0 To .Items.Count - 1
                If .get_ItemData(i) = B0 Then .SelectedIndex = i : Exit For
            Next i
        End With
    End Sub
    Private Function SaveParams(ByVal p As Integer) As Boolean
        Dim chkEvents As Windows.Forms.CheckBox, chkSignal As Windows.Forms.CheckBox
        Dim cbHour As skctrl4.ctrl_cb, cbWeekday As skctrl4.ctrl_cb
        Dim B0 As Byte, arr() As Byte

        ' save and send params
        Select Case p
            Case 0 : chkEvents = chkServiceEvents1 : chkSignal = chkSignaling1 : cbHour = cbHour1 : cbWeekday = cbWeekday1
            Case 1 : chkEvents = chkServiceEvents2 : chkSignal = chkSignaling2 : cbHour = cbHour2 : cbWeekday = cbWeekday2
            Case 2 : chkEvents = chkServiceEvents3 : chkSignal = chkSignaling3 : cbHour = cbHour3 : cbWeekday = cbWeekday3
            Case 3 : chkEvents = chkServiceEvents4 : chkSignal = chkSignaling4 : cbHour = cbHour4 : cbWeekday = cbWeekday4
            ' Leaving here returns False, so btnSave stops at this group.
            Case Else : Exit Function
        End Select
        ReDim arr(5)
        B0 = 0
        ' Rebuilds byte 0 from the checkboxes: events only gives &H10 (16), both give &H11 (17).
        If chkEvents.Checked = True Then B0 = B0 Or &H10
        If chkSignal.Checked = True Then B0 = B0 Or &H1
        arr(0) = B0
        ' Bytes 1, 3 and 4 are always written as 1, &H1E and 7, whatever was loaded.
        arr(1) = &H1
        With cbHour
            ' With no hour selected, the list gets focus, a beep sounds and False is returned
            ' before this group is written.
            If .SelectedIndex = -1 Then .Focus() : Beep() : Exit Function
            ' Masks ItemData to its low byte; hours 1 to 23 pass unchanged.
            B0 = CByte(.get_ItemData(.SelectedIndex) And &HFF)
            arr(2) = B0
        End With
        arr(3) = &H1E
        arr(4) = 7
        With cbWeekday
            If .SelectedIndex = -1 Then .Focus() : Beep() : Exit Function
            B0 = CByte(.get_ItemData(.SelectedIndex) And &HFF)
            arr(5) = B0
        End With
        ELS_DBsetELSdevDB1(p, arr(0))
        SaveParams = True
    End Function

    Public Sub LoadForm()
        ' Later calls do nothing until Disposed clears the flag, so the controls are not refilled
        ' over the user's edits.
        If FormLoaded = True Then Exit Sub
        FormLoaded = True
        Me.Text = Format2(AppTitle, Translate("subEdit"))
        lblTitle.Text = Translate("txt_WeeklyBatteryDepassivation")
        frm1.Text = " #1 "
        frm2.Text = " #2 "
        frm3.Text = " #3 "
        frm4.Text = " #4 "
        Dim I As Integer
        For I = 0 To 3
            LoadParams(I)
        Next I
        btnBack.Text = Translate("Back")
        btnSave.Text = Translate("txt_OK")
    End Sub

    Private Sub serviceF_Shown(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        btnBack.Focus()
    End Sub


    Private Sub serviceF_Load(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadForm()
    End Sub
    Private Sub serviceF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Blocks closing while a save has set the wait cursor.
        If MousePointer <> 0 Then
            e.Cancel = True
        End If
    End Sub
    Private Sub serviceF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clears the flag so the next Load fills the controls again.
        FormLoaded = False
    End Sub

End Class
