' Edits one of 31 numbered weekly time zones, each holding up to three time intervals per day, in
' a grid of seven day rows and three interval columns. The zone is kept as a byte string in
' newTZstring, four bytes per interval (start hour, start minute, end hour, end minute) and twelve
' per day, with 255 marking an empty slot; show_timezones fills it and the grid from
' DeviceTimeZoneDBConnector. A click on an interval cell writes or clears that slot from the two
' time pickers, sorts the day's intervals and redraws the grid. ask_save validates and stores or
' deletes the zone before the zone number changes or the form closes. selectTZ must pick the first
' zone, because TZchangeactive starts True and keeps the number box inert until then.
Imports SOLTEDOR.ELS.Mobile.DLL_DECLARES
Imports SOLTEDOR.ELS.Mobile.DLL_FUNCTIONS
Imports SOLTEDOR.ELS.Mobile.ELS_MOBILE
Imports SOLTEDOR.ELS.Mobile.FUNCTIONS1
Friend Class editTimezonesF
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' True from the Shown event until a successful Back; while set, FormClosing routes any close
    ''' through btnBack_Click so pending edits are offered for saving.
    ''' </summary>
    Private FormShown As Boolean
    ''' <summary>
    ''' Makes LoadForm's setup run once per instance, whether it is called directly or from the Load
    ''' event; cleared on Disposed.
    ''' </summary>
    Private FormLoaded As Boolean
    Dim al As ArrayList
    ''' <summary>
    ''' Set once a zone is saved with Yes during this showing; decides whether Back returns OK or
    ''' Cancel.
    ''' </summary>
    Dim savedinthissession As Boolean
    ''' <summary>
    ''' True while the delete option is chosen, so a cell click clears the slot instead of writing
    ''' the picker times.
    ''' </summary>
    Dim delete As Boolean
    ''' <summary>
    ''' Number of the zone on screen, kept within 1 to 31 by the text box handler.
    ''' </summary>
    Dim TZnum As Byte
    ''' <summary>
    ''' Working copy of the zone; the slot for day d (1 to 7) and interval n (1 to 3) starts at
    ''' offset 12*d + 4*n - 15.
    ''' </summary>
    Dim newTZstring As String
    ''' <summary>
    ''' False once a cell edit is made and not yet handled by ask_save; True means there is nothing
    ''' to ask about.
    ''' </summary>
    Dim newTZsaved As Boolean
    ''' <summary>
    ''' Blocks TXT_TzNr_TextChanged while code itself writes the zone number.
    ''' </summary>
    Dim TZchangeactive As Boolean = True
    Dim checkchangeactive As Boolean
    ''' <summary>
    ''' Suppresses the CurrentCellChanged handler while the grid is refilled or a click is
    ''' processed, and keeps Timer1 from moving the current cell meanwhile.
    ''' </summary>
    Dim GRD_Timezone_CurrentCellChanged_running As Boolean

#Region "back"
    Private Sub btnBack_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles BUT_back.Click
        ' False from ask_save means validation rejected the edits; newTZsaved goes back to False
        ' so the next attempt asks again and the form stays open.
        If ask_save() = False Then
            newTZsaved = False
            Exit Sub
        End If
        FormShown = False
        ' FormShown is cleared first so the FormClosing caused by assigning DialogResult does not
        ' route back here.
        If savedinthissession = True Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Drops any unsaved edit without asking, loads zone num, and only then enables the number box,
    ''' since show_timezones writes TXT_TzNr.Text and would otherwise fire its handler.
    ''' </summary>
    Sub selectTZ(ByVal num As Byte)
        TZchangeactive = True
        newTZsaved = True
        TZnum = num
        show_timezones()
        TZchangeactive = False
    End Sub

    Private Sub show_timezones()
        Dim i As Byte, j As Byte, k As Byte
        Dim oTZ As SOLTEDOR.ELS.Mobile.Objects.DeviceTimeZone
        ' The previous flag value is restored at the end, so a caller that already holds the flag
        ' keeps it.
        Dim wasRunning As Boolean = Me.GRD_Timezone_CurrentCellChanged_running

        Me.GRD_Timezone_CurrentCellChanged_running = True

        TXT_TzNr.Text = CStr(TZnum)
        LAB_title.Text = Translation.Translate("txtTimezone") & " " & CStr(TZnum)

        oTZ = SOLTEDOR.ELS.Mobile.Connectors.DeviceTimeZoneDBConnector.Load(TZnum)

        If Not oTZ Is Nothing Then
            ' i walks the stored string four bytes at a time in day order: Monday interval 1 at 1,
            ' Monday interval 3 at 9, Tuesday interval 1 at 13, up to Sunday interval 3 at 81.
            i = 1
            For j = 0 To 6
                For k = 1 To 3
                    ' A start hour below 255 marks a filled slot, shown as hh:mm-hh:mm; bytes 8,
                    ' 0, 12, 30 become 08:00-12:30.
                    If dllMID(oTZ.ToString, i) < 255 Then
                        GRD_Timezone.Item(k, j).Value = Microsoft.VisualBasic.Right("00" & CStr(dllMID(oTZ.ToString, i)), 2) & ":" & Microsoft.VisualBasic.Right("00" & CStr(dllMID(oTZ.ToString, i + 1)), 2) & "-" & _
                                                        Microsoft.VisualBasic.Right("00" & CStr(dllMID(oTZ.ToString, i + 2)), 2) & ":" & Microsoft.VisualBasic.Right("00" & CStr(dllMID(oTZ.ToString, i + 3)), 2)
                    Else
                        GRD_Timezone.Item(k, j).Value = ""
                    End If
                    i += 4
                Next
            Next
            newTZstring = oTZ.ToString
        Else
            For j = 0 To 6
                For k = 1 To 3
                    GRD_Timezone.Item(k, j).Value = ""
                Next
            Next
            ' No stored zone: start from an all-empty string of 255 bytes.
            newTZstring = New String(dllChr(255), 85)
        End If

        GRD_Timezone.Refresh()

        Me.GRD_Timezone_CurrentCellChanged_running = wasRunning
    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on (nothing pending, the user declined saving, or the
    ''' zone was stored) and False when a validation check failed, in which case nothing is written.
    ''' newTZsaved is set True before the dialog, so callers receiving False must reset it.
    ''' </summary>
    Private Function ask_save() As Boolean
        Dim i As Byte
        Dim x As String
        Dim inactive As Boolean
        If newTZsaved = True Then
            ask_save = True
            Exit Function
        End If
        newTZsaved = True
        inactive = True
        ' Padding with 255 bytes keeps every read below inside the string.
        Dim tz As String = newTZstring & New String(dllChr(255), 84)
        Dim fsC As New frm_SaveChanges
        Dim answer As System.Windows.Forms.DialogResult = fsC.ShowDialog
        fsC.Dispose()
        If answer = System.Windows.Forms.DialogResult.Yes Then
            savedinthissession = True
            ' i is the day's offset, 0 for Monday to 72 for Sunday; relative to it the three
            ' intervals start at bytes 1, 5 and 9.
            For i = 0 To 72 Step 12
                Select Case i
                    Case 0
                        x = Translation.Translate("txtMon")
                    Case 12
                        x = Translation.Translate("txtTue")
                    Case 24
                        x = Translation.Translate("txtWed")
                    Case 36
                        x = Translation.Translate("txtThu")
                    Case 48
                        x = Translation.Translate("txtFri")
                    Case 60
                        x = Translation.Translate("txtSat")
                    Case 72
                        x = Translation.Translate("txtSun")
                    Case Else
                        If LG_GR = True Then
                            x = "FEHLER"
                        Else
                            x = "ERROR"
                        End If
                End Select
                ' Interval 2 or 3 filled while interval 1 is empty; leaving here returns the
                ' default False.
                If dllMID(tz, 1 + i) = 255 AndAlso (dllMID(tz, 5 + i) < 255 Or dllMID(tz, 9 + i) < 255) Then
                    MsgBox1(Translation.Translate("txt_Timezones23without1") & " (" & x & ")", MsgBoxStyle.Exclamation, "[!]")
                    Exit Function
                End If
                If dllMID(tz, 5 + i) = 255 AndAlso dllMID(tz, 9 + i) < 255 Then
                    MsgBox1(Translation.Translate("txt_Timezones3without2") & " (" & x & ")", MsgBoxStyle.Exclamation, "[!]")
                    Exit Function
                End If
                ' Interval 2 must start strictly after interval 1 ends, compared as minutes of the
                ' day: an end of 12:30 is 750, so a start of 12:30 (750) is rejected and 12:45
                ' (765) passes.
                If dllMID(tz, 5 + i) < 255 AndAlso dllMID(tz, 5 + i) * 60 + dllMID(tz, 6 + i) <= dllMID(tz, 3 + i) * 60 + dllMID(tz, 4 + i) Then
                    MsgBox1(Translation.Translate("txt_TimezonesBadIntOrder") & " (" & x & ")", MsgBoxStyle.Exclamation, "[!]")
                    Exit Function
                End If
                If dllMID(tz, 9 + i) < 255 AndAlso dllMID(tz, 9 + i) * 60 + dllMID(tz, 10 + i) <= dllMID(tz, 7 + i) * 60 + dllMID(tz, 8 + i) Then
                    MsgBox1(Translation.Translate("txt_TimezonesBadIntOrder") & " (" & x & ")", MsgBoxStyle.Exclamation, "[!]")
                    Exit Function
                End If
            Next
            ' A zone whose 84 bytes are all 255 has no intervals and is deleted rather than saved.
            For i = 1 To 84
                If dllMID(tz, i) < 255 Then
                    inactive = False
                    Exit For
                End If
            Next i
            If inactive = True Then
                SOLTEDOR.ELS.Mobile.Connectors.DeviceTimeZoneDBConnector.Delete(New SOLTEDOR.ELS.Mobile.Objects.DeviceTimeZone(TZnum))
            Else
                Dim oTZ As New SOLTEDOR.ELS.Mobile.Objects.DeviceTimeZone(TZnum)
                oTZ.Parse(tz)

                SOLTEDOR.ELS.Mobile.Connectors.DeviceTimeZoneDBConnector.Save(oTZ)
            End If
        End If
        ' The splash and database save run after every dialog answer, including No.
        splashF.Show()
        splashF.BringToFront()
        splashF.Refresh()

        DLL_FUNCTIONS.DB_Save(False, True)
        splashF.Hide()

        ask_save = True
    End Function

    Private Sub AdjustDataGridViewSizing()
        GRD_Timezone.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
    End Sub

    ''' <summary>
    ''' Builds the grid: four unsortable columns (day name, then intervals 1 to 3) and seven rows
    ''' Monday to Sunday, with column 0 coloured like the headers.
    ''' </summary>
    Public Sub LoadForm()
        If FormLoaded = True Then
            Exit Sub
        End If

        FormLoaded = True
        savedinthissession = False
        newTZstring = New String(dllChr(255), 85)
        newTZsaved = True

        BUT_back.Text = Translation.Translate("Back")
        LAB_title.Text = Translation.Translate("txtTimezones")
        TXT_From.Text = Translation.Translate("txtFrom")
        TXT_To.Text = Translation.Translate("txtTo")
        OPT_Delete.Text = Translation.Translate("subDelete")
        OPT_Set.Text = Translation.Translate("txtIntervalSet")

        delete = False
        OPT_Set.Checked = True

        '#######################################################################
        'DATAGRID
        '#######################################################################

        With GRD_Timezone
            .ColumnCount = 4
            .AllowUserToAddRows = False
            .AllowUserToResizeRows = False

            AdjustDataGridViewSizing()

            Dim style As New DataGridViewCellStyle
            style.BackColor = Color.FromArgb(255, 235, 235, 235)
            style.Font = New Font("Verdana", 8, FontStyle.Regular)
            style.ForeColor = SystemColors.ControlText
            .DefaultCellStyle = style


            Dim style2 As New DataGridViewCellStyle
            style2.BackColor = Color.FromArgb(255, 199, 199, 199)
            style2.Font = New Font("Verdana", 10, FontStyle.Bold)
            .ColumnHeadersDefaultCellStyle = style2

        End With

        With GRD_Timezone.Columns
            .Item(0).Name = "D"
            .Item(1).Name = "I1"
            .Item(2).Name = "I2"
            .Item(3).Name = "I3"
            .Item(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Item(1).SortMode = DataGridViewColumnSortMode.NotSortable
            .Item(2).SortMode = DataGridViewColumnSortMode.NotSortable
            .Item(3).SortMode = DataGridViewColumnSortMode.NotSortable

            Dim style As New DataGridViewCellStyle
            style.BackColor = Color.FromArgb(255, 199, 199, 199)
            style.Font = New Font("Verdana", 8, FontStyle.Regular)
            .Item(0).DefaultCellStyle = style
        End With

        ' Row order must match the day order in the zone string, since row index + 1 is used as
        ' the day in the offset formula.
        Dim rows(6)()
        rows(0) = New String() {Translation.Translate("txtMon"), "", "", ""}
        rows(1) = New String() {Translation.Translate("txtTue"), "", "", ""}
        rows(2) = New String() {Translation.Translate("txtWed"), "", "", ""}
        rows(3) = New String() {Translation.Translate("txtThu"), "", "", ""}
        rows(4) = New String() {Translation.Translate("txtFri"), "", "", ""}
        rows(5) = New String() {Translation.Translate("txtSat"), "", "", ""}
        rows(6) = New String() {Translation.Translate("txtSun"), "", "", ""}
        With GRD_Timezone
            Dim row As String()
            For Each row In rows
                .Rows.Add(row)
            Next
            .Columns(1).MinimumWidth = 79
            .Columns(2).MinimumWidth = 79
            .Columns(3).MinimumWidth = 79

            .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

            .Refresh()
        End With
    End Sub

    Private Sub editTimezonesF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadForm()
    End Sub

    Private Sub editTimezonesF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' If ask_save rejected the edits, FormShown stays True and the close is cancelled.
        If FormShown = True Then
            btnBack_Click(BUT_back, New System.EventArgs())
            If FormShown = True Then e.Cancel = True
        End If
    End Sub

    Private Sub editTimezonesF_Disposed(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        FormLoaded = False
    End Sub

    Private Sub editTimezonesF_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Runs once per showing: marks the form as shown and resets the session flag.
        If FormShown = True Then
            Exit Sub
        End If

        savedinthissession = False
        FormShown = True
    End Sub

#Region "TXT_tz"
    Private Sub TXT_TzNr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_TzNr.TextChanged
        Dim i As Integer
        ' Writes to TXT_TzNr.Text below raise this event again; the flag turns those nested calls
        ' into no-ops.
        If TZchangeactive = True Then Exit Sub
        TZchangeactive = True
        ' Rejected edits keep the old zone: the box returns to TZnum and newTZsaved is reset so
        ' the edit stays pending.
        If ask_save() = False Then
            newTZsaved = False
            TXT_TzNr.Text = CStr(TZnum)
            TZchangeactive = False
            Exit Sub
        End If
        Try
            ' Entries are clamped to 1..31, e.g. 40 becomes 31. Text that is not an integer leaves
            ' i at 0 and TZnum unchanged; the Finally writes 0, which show_timezones then replaces
            ' with TZnum.
            i = Integer.Parse(TXT_TzNr.Text)
            If i < 1 Then
                i = 1
            ElseIf i > 31 Then
                i = 31
            End If
            TZnum = CByte(i)
        Catch ex As Exception
            'no integer put into the TextBox
        Finally
            TXT_TzNr.Text = i.ToString
        End Try

        show_timezones()
        TZchangeactive = False
    End Sub

    Private Sub BUT_TzGoRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_TzGoRight.Click
        ' Only changes the text; the TextChanged handler asks, clamps and loads, so going right
        ' from 31 stays on 31 and left from 1 stays on 1.
        TXT_TzNr.Text = CStr(TZnum + 1)
    End Sub

    Private Sub BUT_TzGoLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_TzGoLeft.Click
        TXT_TzNr.Text = CStr(TZnum - 1)
    End Sub
#End Region

    ''' <summary>
    ''' Swaps the four-byte interval at p1 with the one at p2; myStr is ByRef, so the caller's
    ''' string is changed.
    ''' </summary>
    Private Sub Exchange4Bytes(ByRef myStr As String, ByVal p1 As Byte, ByVal p2 As Byte)
        Dim v0, v1, v2, v3 As Byte
        v0 = dllMID(myStr, p1 + 0)
        v1 = dllMID(myStr, p1 + 1)
        v2 = dllMID(myStr, p1 + 2)
        v3 = dllMID(myStr, p1 + 3)
        dllSetMID(myStr, p1 + 0, dllMID(myStr, p2 + 0))
        dllSetMID(myStr, p1 + 1, dllMID(myStr, p2 + 1))
        dllSetMID(myStr, p1 + 2, dllMID(myStr, p2 + 2))
        dllSetMID(myStr, p1 + 3, dllMID(myStr, p2 + 3))
        dllSetMID(myStr, p2 + 0, v0)
        dllSetMID(myStr, p2 + 1, v1)
        dllSetMID(myStr, p2 + 2, v2)
        dllSetMID(myStr, p2 + 3, v3)
    End Sub

    ''' <summary>
    ''' A click on an interval cell applies the current mode to that slot, re-sorts that day's
    ''' intervals, redraws the grid and shows the first rule violation as a warning without
    ''' blocking. Timer1 later moves the current cell away so a repeat click on the same cell fires
    ''' this event again.
    ''' </summary>
    Private Sub GRD_Timezone_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GRD_Timezone.CurrentCellChanged
        If Me.GRD_Timezone_CurrentCellChanged_running = True OrElse GRD_Timezone.CurrentCell Is Nothing Then Exit Sub

        Me.GRD_Timezone_CurrentCellChanged_running = True

        Dim dayy As Integer = Me.GRD_Timezone.CurrentCell.ColumnIndex
        Dim daym As Integer = Me.GRD_Timezone.CurrentCell.RowIndex + 1
        Dim k As Byte, h As Byte, m As Byte, x As Byte, y As Byte

        Dim k1 As Integer, i1 As Byte

        ' Column 0 (day names) or any cell outside the 7 by 3 interval area changes nothing.
        If daym <= 0 Or daym >= 8 Or dayy <= 0 Or dayy >= 4 Then
            GoTo finish
        End If
        newTZsaved = False

        ' Wednesday (daym 3), interval 2 (dayy 2) gives 36 + 8 - 15 = 29, the first of bytes 29 to
        ' 32.
        i1 = 12 * daym + 4 * dayy - 15 'Position in der tz - - - - -
        If delete = True Then
            Me.GRD_Timezone.Item(dayy, daym - 1).Value = ""
            newTZstring = Mid(newTZstring, 1, i1 - 1) & dllChr(255) & dllChr(255) & dllChr(255) & dllChr(255) & Mid(newTZstring, i1 + 4) 'als Markierung für löschen einfach 255 in die tz schreiben
        Else

            '###################################################################################
            RoundIntervalDown(DateTimePicker1.Value, #1/1/1900#, DateTimePicker1.Value.Minute Mod 15) 'value on 15 min intervals
            ' The ByRef property is written back, and with lastValue fixed at 1900 both calls take
            ' their plain rounding branch: a start of 08:07 becomes 08:00, an end of 12:07 becomes
            ' 12:15.
            RoundIntervalUp(DateTimePicker2.Value, #1/1/1900#, DateTimePicker2.Value.Minute Mod 15) 'value on 15 min intervals

            h = DateTimePicker1.Value.Hour
            m = DateTimePicker1.Value.Minute
            x = DateTimePicker2.Value.Hour
            y = DateTimePicker2.Value.Minute
            ' An end at or before the start, e.g. 10:00-10:00, is refused and nothing is written.
            If x < h Or (x = h And y <= m) Then
                FUNCTIONS1.MsgBox1(Translation.Translate("txtWrongInterval"), MsgBoxStyle.Critical, "[!]")

                GoTo finish
            End If
            Me.GRD_Timezone.Item(dayy, daym - 1).Value = Microsoft.VisualBasic.Right("00" & CStr(h), 2) & ":" & Microsoft.VisualBasic.Right("00" & CStr(m), 2) & "-" & Microsoft.VisualBasic.Right("00" & CStr(x), 2) & ":" & Microsoft.VisualBasic.Right("00" & CStr(y), 2)
            newTZstring = Mid(newTZstring, 1, i1 - 1) & dllChr(h) & dllChr(m) & dllChr(x) & dllChr(y) & Mid(newTZstring, i1 + 4)

        End If
        'Sortieren der Zeiten
        For k = 0 To 72 Step 12
            ' Three compare-and-swap steps (2 vs 1, 3 vs 1, 3 vs 2) sort a day's intervals by
            ' start minute. An empty slot reads 255*60+255 = 15555, above any real start, so
            ' empties move to the back; with 14:00 in interval 1 and 08:00 in interval 2 the two
            ' are swapped.
            If dllMID(newTZstring, 5 + k) * 60 + dllMID(newTZstring, 6 + k) < dllMID(newTZstring, 1 + k) * 60 + dllMID(newTZstring, 2 + k) Then
                Exchange4Bytes(newTZstring, 5 + k, 1 + k)
            End If
            If dllMID(newTZstring, 9 + k) * 60 + dllMID(newTZstring, 10 + k) < dllMID(newTZstring, 1 + k) * 60 + dllMID(newTZstring, 2 + k) Then
                Exchange4Bytes(newTZstring, 9 + k, 1 + k)
            End If
            If dllMID(newTZstring, 9 + k) * 60 + dllMID(newTZstring, 10 + k) < dllMID(newTZstring, 5 + k) * 60 + dllMID(newTZstring, 6 + k) Then
                Exchange4Bytes(newTZstring, 9 + k, 5 + k)
            End If
        Next

        '#######################################################################
        'DATAGRID
        '#######################################################################

        k1 = 1
        ' Every cell is redrawn, since the sort may have moved intervals between columns.
        For daym = 1 To 7 Step 1
            For dayy = 1 To 3 Step 1
                If dllMID(newTZstring, k1) < 255 Then
                    Me.GRD_Timezone.Item(dayy, daym - 1).Value = Microsoft.VisualBasic.Right("00" & CStr(dllMID(newTZstring, k1)), 2) & ":" & Microsoft.VisualBasic.Right("00" & CStr(dllMID(newTZstring, k1 + 1)), 2) & "-" & _
                                                          Microsoft.VisualBasic.Right("00" & CStr(dllMID(newTZstring, k1 + 2)), 2) & ":" & Microsoft.VisualBasic.Right("00" & CStr(dllMID(newTZstring, k1 + 3)), 2)
                Else
                    Me.GRD_Timezone.Item(dayy, daym - 1).Value = ""
                End If
                k1 += 4
            Next dayy
        Next daym

        For k = 0 To 72 Step 12
            Dim sDayName As String
            Select Case k
                Case 0
                    sDayName = Translation.Translate("txtMon")
                Case 12
                    sDayName = Translation.Translate("txtTue")
                Case 24
                    sDayName = Translation.Translate("txtWed")
                Case 36
                    sDayName = Translation.Translate("txtThu")
                Case 48
                    sDayName = Translation.Translate("txtFri")
                Case 60
                    sDayName = Translation.Translate("txtSat")
                Case 72
                    sDayName = Translation.Translate("txtSun")
                Case Else
                    If LG_GR = True Then
                        sDayName = "FEHLER"
                    Else
                        sDayName = "ERROR"
                    End If
            End Select

            ' Same checks as ask_save, but only as warnings; Exit For shows at most one message
            ' per click.
            If dllMID(newTZstring, 1 + k) = 255 AndAlso (dllMID(newTZstring, 5 + k) < 255 Or dllMID(newTZstring, 9 + k) < 255) Then
                FUNCTIONS1.MsgBox1(Translation.Translate("txt_Timezones23without1") & " (" & sDayName & ")", MsgBoxStyle.Exclamation, "[!]")
                Exit For
            End If
            If dllMID(newTZstring, 5 + k) = 255 AndAlso dllMID(newTZstring, 9 + k) < 255 Then
                FUNCTIONS1.MsgBox1(Translation.Translate("txt_Timezones3without2") & " (" & sDayName & ")", MsgBoxStyle.Exclamation, "[!]")
                Exit For
            End If
            If dllMID(newTZstring, 5 + k) < 255 AndAlso dllMID(newTZstring, 5 + k) * 60 + dllMID(newTZstring, 6 + k) <= dllMID(newTZstring, 3 + k) * 60 + dllMID(newTZstring, 4 + k) Then
                FUNCTIONS1.MsgBox1(Translation.Translate("txt_TimezonesBadIntOrder") & " (" & sDayName & ")", MsgBoxStyle.Exclamation, "[!]")
                Exit For
            End If
            If dllMID(newTZstring, 9 + k) < 255 AndAlso dllMID(newTZstring, 9 + k) * 60 + dllMID(newTZstring, 10 + k) <= dllMID(newTZstring, 7 + k) * 60 + dllMID(newTZstring, 8 + k) Then
                FUNCTIONS1.MsgBox1(Translation.Translate("txt_TimezonesBadIntOrder") & " (" & sDayName & ")", MsgBoxStyle.Exclamation, "[!]")
                Exit For
            End If
        Next
finish:

        ' The flag is released here, so later clicks are handled again.
        GRD_Timezone.ClearSelection()
        GRD_Timezone.Refresh()
        Me.GRD_Timezone_CurrentCellChanged_running = False
    End Sub

    Private Sub OPT_Delete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Delete.Click
        ' Keeps the two options exclusive and sets the mode read by the cell handler; the flag
        ' ignores re-entrant clicks while Checked changes.
        If checkchangeactive = True Then Exit Sub
        checkchangeactive = True
        OPT_Set.Checked = False
        OPT_Delete.Checked = True
        delete = True
        checkchangeactive = False
    End Sub

    Private Sub OPT_Set_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Set.Click
        If checkchangeactive = True Then Exit Sub
        checkchangeactive = True
        OPT_Set.Checked = True
        OPT_Delete.Checked = False
        delete = False
        checkchangeactive = False
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Parks the current cell on Monday's day-name cell; that change raises CurrentCellChanged,
        ' which returns at the column check.
        If Me.GRD_Timezone_CurrentCellChanged_running Then Exit Sub

        GRD_Timezone.CurrentCell = GRD_Timezone.Item(0, 0)
        GRD_Timezone.ClearSelection()
    End Sub

    Private Sub DTPicker1_Change() Handles DateTimePicker1.ValueChanged
        ' Static lastValue keeps the previous value between events. Writing the rounded time back
        ' through the ByRef property raises ValueChanged again, but lastValue already equals the
        ' new value, so the nested call changes nothing.
        Static lastValue As DateTime = #1/1/1900#
        RoundIntervalDown(DateTimePicker1.Value, lastValue, DateTimePicker1.Value.Minute Mod 15)
    End Sub

    Private Sub DTPicker2_Change() Handles DateTimePicker2.ValueChanged
        Static lastValue As DateTime = #1/1/1900#
        RoundIntervalUp(DateTimePicker2.Value, lastValue, DateTimePicker2.Value.Minute Mod 15)
    End Sub

    ''' <summary>
    ''' Turns minute steps into quarter-hour steps. One minute up (10:15 to 10:16, offset 1) gives
    ''' 10:30; one minute down (10:15 to 10:14, offset 14) gives 10:00; a wrap from 10:00 to 10:59
    ''' (offset 14) gives 09:45. Other changes off a quarter round down, e.g. 10:07 to 10:00.
    ''' </summary>
    Public Sub RoundIntervalDown(ByRef newValue As DateTime, ByRef lastValue As DateTime, ByVal offsetMinutes As Integer)
        If newValue = lastValue.AddMinutes(1) Then
            newValue = newValue.AddMinutes(-1 * offsetMinutes)
            newValue = newValue.AddMinutes(15)
        ElseIf newValue = lastValue.AddMinutes(-1) Then
            newValue = newValue.AddMinutes(-1 * offsetMinutes)
        ElseIf newValue = lastValue.AddMinutes(59) Then
            newValue = newValue.AddMinutes(-1 * offsetMinutes)
            newValue = newValue.AddHours(-1)
        Else
            ' Parsed as (Value = lastValue) = False, so it tests DateTimePicker1 itself for a
            ' change, not newValue.
            If DateTimePicker1.Value = lastValue = False And offsetMinutes > 0 Then
                newValue = newValue.AddMinutes(-1 * offsetMinutes)
            End If
        End If
        lastValue = newValue
    End Sub

    ''' <summary>
    ''' Same stepping as RoundIntervalDown, but other changes round up to the next quarter: 10:07
    ''' becomes 10:15, and 10:52 becomes 11:00 through the 45-minute case.
    ''' </summary>
    Public Sub RoundIntervalUp(ByRef newValue As DateTime, ByRef lastValue As DateTime, ByVal offsetMinutes As Integer)
        If newValue = lastValue.AddMinutes(1) Then
            newValue = newValue.AddMinutes(-1 * offsetMinutes)
            newValue = newValue.AddMinutes(15)
        ElseIf newValue = lastValue.AddMinutes(-1) Then
            newValue = newValue.AddMinutes(-1 * offsetMinutes)
        ElseIf newValue = lastValue.AddMinutes(59) Then
            newValue = newValue.AddMinutes(-1 * offsetMinutes)
            newValue = newValue.AddHours(-1)
        Else
            If DateTimePicker2.Value = lastValue = False And offsetMinutes > 0 Then
                newValue = newValue.AddMinutes(-1 * offsetMinutes)
                If newValue.Minute = 45 Then
                    newValue = newValue.AddMinutes(-45)
                    newValue = newValue.AddHours(+1)
                Else
                    newValue = newValue.AddMinutes(+15)
                End If
            End If
        End If

        ' An end of 00:00 would fail the end-after-start check in the cell handler, so it becomes
        ' 23:59; rounding 23:52 up gives 00:00 and then 23:59.
        If newValue.Hour = 0 And newValue.Minute = 0 Then
            newValue = newValue.AddHours(23)
            newValue = newValue.AddMinutes(59)
        End If
        lastValue = newValue
    End Sub
End Class
