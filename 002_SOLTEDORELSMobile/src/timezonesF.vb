' Shows the device's 31 editable time zones plus the fixed zone 32 in a tree, and opens the time
' zone editor for the selected zone. Captions are translated once per form instance in Loadform.
' The tree is filled from the database on the first Shown event and again after a successful edit.
' FormShown keeps the fill to one per showing, and Back clears it so the next showing fills the
' tree again.
Imports System.Windows.Forms

Friend Class timezonesF
	Dim FormShown As Boolean
	Dim FormLoaded As Boolean

#Region "Form-Properties"
	Private FrmMousePtr As Integer
	''' <summary>
	''' Only 0 (default), 11 (wait) and 13 (app starting) are accepted; any other value raises error
	''' 5. The cursor is copied to the form's direct child controls, and errors during that copy are
	''' ignored.
	''' </summary>
	Private Property MousePointer() As Integer
		Get
			MousePointer = FrmMousePtr
		End Get
		Set(ByVal Value As Integer)

			FrmMousePtr = Value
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
			Dim c As Control
			Try
				For Each c In Me.Controls
					c.Cursor = Me.Cursor
				Next
			Catch
			End Try
			Pause(20)
		End Set
	End Property

#End Region

	Private Sub BUT_Back_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles BUT_Back.Click

		' Clearing the flag lets the next Shown event rebuild the tree and stops FormClosing from
		' calling this handler again.
		FormShown = False
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

	End Sub

	''' <summary>
	''' Runs on a double-click or the edit button. The first four characters of the node name give
	''' the zone number, so a day row such as "TZ05-3" opens zone 5. Zone 32 ("T32") or no selection
	''' falls back to zone 1.
	''' </summary>
	Private Sub BUT_EditTimezones_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles TRE_Timezones.DoubleClick, BUT_EditTimezones.Click
		Dim i As Byte
		Dim SelectedName As String = ""
		If TRE_Timezones.SelectedNode IsNot Nothing Then SelectedName = TRE_Timezones.SelectedNode.Name
		Select Case Mid(SelectedName, 1, 4)
			Case "TZ01" : i = 1
			Case "TZ02" : i = 2
			Case "TZ03" : i = 3
			Case "TZ04" : i = 4
			Case "TZ05" : i = 5
			Case "TZ06" : i = 6
			Case "TZ07" : i = 7
			Case "TZ08" : i = 8
			Case "TZ09" : i = 9
			Case "TZ10" : i = 10
			Case "TZ11" : i = 11
			Case "TZ12" : i = 12
			Case "TZ13" : i = 13
			Case "TZ14" : i = 14
			Case "TZ15" : i = 15
			Case "TZ16" : i = 16
			Case "TZ17" : i = 17
			Case "TZ18" : i = 18
			Case "TZ19" : i = 19
			Case "TZ20" : i = 20
			Case "TZ21" : i = 21
			Case "TZ22" : i = 22
			Case "TZ23" : i = 23
			Case "TZ24" : i = 24
			Case "TZ25" : i = 25
			Case "TZ26" : i = 26
			Case "TZ27" : i = 27
			Case "TZ28" : i = 28
			Case "TZ29" : i = 29
			Case "TZ30" : i = 30
			Case "TZ31" : i = 31
			Case Else : i = 1
		End Select

		editTimezonesF.LoadForm()
		MousePointer = 0
		editTimezonesF.selectTZ(i)
		' Only an OK result reloads the tree. Toggling TopMost afterwards brings this form back to
		' the front.
		If (editTimezonesF.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then show_timezones()
		Pause(50)
		Me.TopMost = True
		Pause(50)
		Me.TopMost = False
	End Sub

	Private Sub timezonesFM_Shown(ByVal Sender As Object, ByVal e As EventArgs) Handles Me.Shown
		If (Not FormShown) Then
			FormShown = True
			show_timezones()
		End If
	End Sub

	''' <summary>
	''' Guarded by FormLoaded so captions are set once. Disposed resets the flag for a new instance.
	''' </summary>
	Public Sub Loadform()
		If (Not FormLoaded) Then
			FormLoaded = True
			Me.Text = Format2(AppTitle, Translation.Translate("txtTimezones"))
			BUT_Back.Text = Translation.Translate("Back")
			LAB_Title.Text = Translation.Translate("txtTimezones")
			BUT_EditTimezones.Text = Translation.Translate("txtEditTimezones")
		End If
	End Sub

	Private Sub timezonesFM_Load(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		Loadform()
	End Sub

	Private Sub timezonesF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' Closing while shown takes the same path as Back, so the result is Cancel.
		If (FormShown = True) Then BUT_Back_Click(BUT_Back, New System.EventArgs())
	End Sub

	Private Sub timezonesF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
		FormLoaded = False
	End Sub

	''' <summary>
	''' Each zone becomes a parent node keyed "TZnn" with seven day children keyed "TZnn-D". The
	''' tree is hidden while it is rebuilt.
	''' </summary>
	Public Sub show_timezones()
		Dim TZ As Byte
		Dim D As Byte
		Dim DayD As Byte
		Dim tmpStr As String
		Dim tmpByte As Byte
		Dim Pos As Byte
		Dim DevTimeZone As Objects.DeviceTimeZone
		Dim tmpParentName As String
		Dim DayNames() As String = {Translation.Translate("txtMon") & ": ", Translation.Translate("txtTue") & ": ", Translation.Translate("txtWed") & ": ", Translation.Translate("txtThu") & ": ", Translation.Translate("txtFri") & ": ", Translation.Translate("txtSat") & ": ", Translation.Translate("txtSun") & ": "}

		MousePointer = 11
		TRE_Timezones.Visible = False
		TRE_Timezones.Nodes.Clear()
		For TZ = 1 To 31
			tmpParentName = ("TZ" & Microsoft.VisualBasic.Right("00" & TZ, 2))
			TRE_Timezones.Nodes.Add(tmpParentName, Translation.Translate("txtTimezone") & " " & TZ, 0)
			DevTimeZone = Connectors.DeviceTimeZoneDBConnector.Load(TZ)
			If (DevTimeZone IsNot Nothing) Then
				' Pos runs through the zone's string: 4 values per slot, 3 slots per day and 7
				' days, so 84 reads from position 1. A zone that loads as Nothing gets no day
				' rows.
				Pos = 1
				For D = 0 To 6
					tmpStr = ""
					For DayD = 1 To 3
						tmpByte = dllMID(DevTimeZone.ToString(), Pos)
						Pos += 1
						' &HFF marks an unset field and is shown as "--". Otherwise the value is
						' padded to two digits, so 8, 0, 17, 30 gives "08:00-17:30".
						If tmpByte <> &HFF Then
							tmpStr &= Microsoft.VisualBasic.Right("00" & tmpByte, 2) & ":"
						Else
							tmpStr &= "--" & ":"
						End If
						tmpByte = dllMID(DevTimeZone.ToString(), Pos)
						Pos += 1
						If tmpByte <> &HFF Then
							tmpStr &= Microsoft.VisualBasic.Right("00" & tmpByte, 2)
						Else
							tmpStr &= "--"
						End If
						tmpStr &= "-"
						tmpByte = dllMID(DevTimeZone.ToString(), Pos)
						Pos += 1
						If tmpByte <> &HFF Then
							tmpStr &= Microsoft.VisualBasic.Right("00" & tmpByte, 2) & ":"
						Else
							tmpStr &= "--" & ":"
						End If
						tmpByte = dllMID(DevTimeZone.ToString(), Pos)
						Pos += 1
						If tmpByte <> &HFF Then
							tmpStr &= Microsoft.VisualBasic.Right("00" & tmpByte, 2)
						Else
							tmpStr &= "--"
						End If
						If (DayD < 3) Then
							tmpStr &= "  "
						End If
					Next
					TRE_Timezones.Nodes.Find(tmpParentName, True)(0).Nodes.Add(tmpParentName & "-" & D, DayNames(D) & tmpStr, 2)
				Next
			End If
		Next
		' Zone 32 is added with a different icon and two fixed text rows that cannot be edited.
		TRE_Timezones.Nodes.Add("T32", Translation.Translate("txtTimezone") & " 32", 1)
		TRE_Timezones.Nodes.Find("T32", True)(0).Nodes.Add("T32", Translation.Translate("txtPreDefTim32"), 2)
		TRE_Timezones.Nodes.Find("T32", True)(0).Nodes.Add("T32", Translation.Translate("txtCannotChangeTim"), 2)

		TRE_Timezones.Visible = True
		TRE_Timezones.Focus()
		MousePointer = 0
	End Sub

	Private Sub TRE_Timezones_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TRE_Timezones.KeyDown
		Select Case e.KeyCode
			Case Keys.Back

		End Select
	End Sub
End Class
