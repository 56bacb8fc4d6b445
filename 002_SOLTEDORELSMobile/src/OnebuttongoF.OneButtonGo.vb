' Runs one-touch programming of a device and reports progress in a status text box, a progress bar
' and sounds. When the form is first shown, OneButtonGo either sends data over RF or opens the IR
' port, searches for a device and hands it to a programming routine chosen by device subtype. It
' then cleans up and sets the back button and status bar. LoadForm sizes the shared sortTRD/sortID
' arrays that LSort and LSort_PROTECTOR reorder. The Prepare_* functions load time zones, holidays
' or vacations through the DB connectors and write them into domcom4 buffers.
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.WIN.SKT.Connectors
Imports SOLTEDOR.WIN.SKT.Objects
Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Enumerations

Partial Public Class OnebuttongoF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False on a cancelled choice dialog, a failed port preparation, a cleared go flag, an
    ''' unknown device type or no device found. A run that reaches END_SUB returns True unless the
    ''' check at its end fails. A Retry after errors returns the result of a fresh nested run.
    ''' </summary>
    Private Function OneButtonGo() As Boolean
        Dim halt As Boolean

        ' go is set back to True at the start of every run, so only a change made during this run
        ' is seen by the check after seek_Device.
        go = True
        ' The back button stays hidden while programming and is shown again on the no-device path
        ' and at END_SUB.
        btnBack.Visible = False
        Refresh()

        picBatterie.Visible = False
        txtOneButtonGoStatusMessages.Text = ""
        txtOneButtonGoStatusMessages.Refresh()
        ' DoEvents lets the cleared status box and hidden battery picture repaint before the long
        ' blocking calls below.
        DoEvents()


        StatusBar(0)
        ' With a device found more than once, the user picks the route: Cancel returns False at
        ' once, Yes sends over RF, and any other result jumps to the IR block.
        If IfDeviceExistMultipleTimes() Then
            Dim f As frm_DeviceDataSend = New frm_DeviceDataSend

            f.SetActionMessage("Womit möchten sie das Gerät programmieren?")
            Select Case f.ShowDialog()
                Case Windows.Forms.DialogResult.Cancel
                    Return False
                Case Windows.Forms.DialogResult.Yes
                    ' The start sound plays while programming runs and is stopped afterwards,
                    ' before the stop or success sound.
                    PlaySoundFile(ELS_MOBILE.WorkingDir + "OBGstart.wav", True, True)

                    ' halt holds the inverse of the send result, so True means errors occurred.
                    halt = Not Prog_RFDevice_Data()
                    StopPlayingSound()

                    If halt Then
                        'Fehler passierten
                        PlaySoundFile(ELS_MOBILE.WorkingDir + "OBGstop.wav", False, True)
                    Else
                        AppendText(vbCrLf + Translation.Translate("obgFinished"))
                        PlaySoundFile(ELS_MOBILE.WorkingDir + "OBGsuccess.wav", False, True)
                    End If

                Case Else
                    'programmieren über IR
                    GoTo START_IR_PROG
            End Select
        Else
            PlaySoundFile(ELS_MOBILE.WorkingDir + "OBGstart.wav", True, True)

            halt = Not Prog_RFDevice_Data()
            StopPlayingSound()

            If halt Then
                'Fehler passierten
                PlaySoundFile(ELS_MOBILE.WorkingDir + "OBGstop.wav", False, True)
            Else
                AppendText(vbCrLf + Translation.Translate("obgFinished"))
                PlaySoundFile(ELS_MOBILE.WorkingDir + "OBGsuccess.wav", False, True)
            End If
        End If

        ' Both RF routes skip the IR block and go straight to the common ending, which sets the
        ' status bar and back button from halt.
        GoTo END_SUB
START_IR_PROG:

        ' The IR connection is closed and the PC client suspended before the port is prepared.
        soltedorComDll_closeIr()
        PDA_suspendPCclient()

        ' Returns before any sound starts, so there is nothing to stop here.
        If prepare_Communication(ELS_MOBILE.ActisysComPort) = False Then
            OneButtonGo = False
            Exit Function
        End If

        'Form anzeigen denn prepare_Communication() -> lasse den Anwender warten akustisch 
        PlaySoundFile(ELS_MOBILE.WorkingDir + "OBGstart.wav", True, True)
        txtOneButtonGoStatusMessages.Text = Translation.Translate("obgAreYouThere") & " "
        PDA_log("OBG: Started.")

        ' The Select below reads CURRENT_DEVICE_TYPE after the search, so its value at that point
        ' picks the programming routine.
        If seek_Device(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER, True) Then
            'ein RF-Device wurde gefunden

            Refresh()
            ' DoEvents processes pending UI events, so a change to go made by an event handler
            ' during the search is seen by the check below.
            DoEvents()

            If Not go Then
                StopPlayingSound()
                PlaySoundFile(ELS_MOBILE.WorkingDir + "OBGstop.wav", False, True)
                ' This abort closes only the IR connection and does not call
                ' cleanup_Communication.
                soltedorComDll_closeIr()
                OneButtonGo = False
                Exit Function
            End If

            ' ELSP, RFmicroPIR, RFinterior and RFplug use GO_FOR_ELSP. The two old pocket/plug
            ' types use GO_FOR_GUARDIAN. All protector and guardian variants use
            ' GO_FOR_PROTECTOR_OR_GUARDIAN(False). Each sets halt to the inverse of its result.
            Select Case CURRENT_DEVICE_TYPE
                Case DeviceSubTypeNumberByte.ELSP
                    'IR-Connection öffnen
                    'wenn dieser Befehl nicht funzt, dann beendeten wir 
                    '... halt und kommentieren die Funktion COMMUNICATIONS.prepare_Communication() -> closeIr()
                    AppendText(Translation.Translate("obgYes") & vbCrLf & Translation.Translate("obgIAm") & " ")
                    halt = Not GO_FOR_ELSP()

                Case DeviceSubTypeNumberByte.RFpocket_OLD, DeviceSubTypeNumberByte.RFplug_OLD

                    'IR-Connection öffnen
                    'wenn dieser Befehl nicht funzt, dann beendeten wir 
                    '... halt und kommentieren die Funktion COMMUNICATIONS.prepare_Communication() -> closeIr()
                    AppendText(Translation.Translate("obgYes") & vbCrLf & Translation.Translate("obgIAm") & " ")
                    halt = Not GO_FOR_GUARDIAN()

                Case DeviceSubTypeNumberByte.RFmicroPIR, DeviceSubTypeNumberByte.RFinterior, DeviceSubTypeNumberByte.RFplug

                    'IR-Connection öffnen
                    'wenn dieser Befehl nicht funzt, dann beendeten wir 
                    '... halt und kommentieren die Funktion COMMUNICATIONS.prepare_Communication() -> closeIr()
                    AppendText(Translation.Translate("obgYes") & vbCrLf & Translation.Translate("obgIAm") & " ")
                    halt = Not GO_FOR_ELSP()

                Case DeviceSubTypeNumberByte.RFprotector, DeviceSubTypeNumberByte.RFprotectorOrange, DeviceSubTypeNumberByte.RFprotectorSunny, _
                     DeviceSubTypeNumberByte.RFguardian, DeviceSubTypeNumberByte.RFguardianOrange, DeviceSubTypeNumberByte.RFguardianSunny, _
                    DeviceSubTypeNumberByte.RFguardianSolar, DeviceSubTypeNumberByte.RFguardianSunnySolar

                    'IR-Connection öffnen
                    'wenn dieser Befehl nicht funzt, dann beendeten wir 
                    '... halt und kommentieren die Funktion COMMUNICATIONS.prepare_Communication() -> closeIr()
                    AppendText(Translation.Translate("obgYes") & vbCrLf & Translation.Translate("obgIAm") & " ")

                    halt = Not GO_FOR_PROTECTOR_OR_GUARDIAN(False)

                ' An unknown type closes the connection, stops the sound and returns False.
                Case Else
                    'Was wurde denn gefunden
                    Call cleanup_Communication()
                    StopPlayingSound()
                    OneButtonGo = False
                    Exit Function

            End Select
        Else
            'kein RF-Device wurde gefunden
            AppendText(Translation.Translate("obgNo") & vbCrLf & Translation.Translate("obgNoResponse") & vbCrLf & Translation.Translate("obgErrors") & vbCrLf & _
                       Translation.Translate("obgCheckIr") & vbCrLf & Translation.Translate("obgCheckAuth"))

            ' The bracketed numbers tag each log entry so it can be found in the PDA log.
            PDA_log("OBG: [!]No device found by ONE-BUTTON-GO [0045]")
            PDA_log("OBG: [!]ONE-BUTTON-GO aborted! [0046]")

            Call cleanup_Communication()
            StopPlayingSound()
            PlaySoundFile(ELS_MOBILE.WorkingDir + "OBGstop.wav", False, True)
            txtOneButtonGoStatusMessages.Refresh()
            btnBack.Visible = True


            OneButtonGo = False
            Exit Function
        End If


        ' Cleanup runs after every recognised device type, whether or not programming failed,
        ' before the result is reported.
        Call cleanup_Communication()
        AppendText(vbCrLf & Translation.Translate("obgFinished"))

        If halt Then
            'Fehler passierten
            StopPlayingSound()
            PlaySoundFile(ELS_MOBILE.WorkingDir + "OBGstop.wav", False, True)

            PDA_log("OBG: errors occurred while ONE-BUTTON-GO! [0064]")

            ' Retry starts a full new run recursively, and its result becomes this call's result.
            ' The remaining steps of this call are skipped because the nested run performs its own
            ' ending. Every retry adds one call level.
            If MsgBox1(Translation.Translate("obgPlayItAgain"), vbRetryCancel, "?") = vbRetry Then
                OneButtonGo = OneButtonGo()
                Exit Function
            End If

        Else
            StopPlayingSound()
            PlaySoundFile(ELS_MOBILE.WorkingDir + "OBGsuccess.wav", False, True)
        End If

END_SUB:


        ' StatusBar takes a fraction, so 0 shows 0% and 1 shows 100%.
        If halt Then
            StatusBar(0)
        Else
            StatusBar(1)
        End If

        btnBack.Visible = True
        btnBack.Focus()
        Pause(200)

        ' Nothing compared with an Integer means 0, so this returns False only when halt is set
        ' and the status box holds no lines at all.
        If halt AndAlso txtOneButtonGoStatusMessages.Lines.Length = Nothing Then
            OneButtonGo = False
            Exit Function
        End If

        OneButtonGo = True

    End Function

    ''' <summary>
    ''' The FormShown guard makes the run happen only once per form, even if Shown is raised again.
    ''' After the run the main form's to-do list is refreshed. On failure DialogResult is set to
    ''' Abort, which closes the form when it was shown modally.
    ''' </summary>
    Private Sub OnebuttongoF_Shown(ByVal Sender As System.Object, ByVal e As EventArgs) Handles Me.Shown
        'Die Funktion OneButtonGo_F() wenn gefordert per Doppelklick anzeigen ***************************************************
        If FormShown = False Then
            FormShown = True
            ' The wait cursor stays for the whole blocking run and is reset afterwards whatever
            ' the result.
            MousePointer = MouseCursors.Wait 'Den Mauszeiger ändern -> weist auf Beschäftigt hin - Nicht unterbrechen
            Dim succeeded As Boolean = OneButtonGo()
            MousePointer = MouseCursors.Default

            mainF.show_ToDo()

            If succeeded = False Then DialogResult = DialogResult.Abort
        End If
    End Sub


    ''' <summary>
    ''' The FormLoaded guard makes set-up run once until Disposed clears the flag, so the texts and
    ''' sort arrays are not reset by a repeated call.
    ''' </summary>
    Sub LoadForm()
        If FormLoaded = True Then Exit Sub
        FormLoaded = True

        Me.Text = format2(ELS_MOBILE.AppTitle, Translation.Translate("txtOneButtonGo"))

        btnBack.Text = Translation.Translate("Back")
        btnStop.Text = Translation.Translate("txtStop")

        lblStatus.Text = "" 'Nicht sichtbar machen

        ' ReDim creates 3001 empty elements, 0 to 3000, and discards any earlier contents. The LB
        ' and UB given to LSort and LSort_PROTECTOR must stay within that range.
        ReDim sortTRD(3000)
        ReDim sortID(3000)
    End Sub

    Private Sub OnebuttongoF_Load(ByVal Sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        LoadForm()
    End Sub

    ''' <summary>
    ''' Closing the form after the run has started goes through the back button's handler. A new
    ''' EventArgs is passed because there is no key event to forward.
    ''' </summary>
    Private Sub OnebuttongoF_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'kein Key-Event -> kein Sender

        If FormShown Then BUT_Back_Click(btnBack, New System.EventArgs())
    End Sub

    Private Sub OnebuttongoF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        FormLoaded = False
    End Sub

    ''' <summary>
    ''' pcnt is a fraction that is scaled and rounded, e.g. 0.456 gives 46 and the label "46%". A
    ''' result above the bar's Maximum leaves both the label and the bar unchanged.
    ''' </summary>
    Sub StatusBar(ByVal pcnt As Single)
        Dim pcntInt As Integer = CInt(Math.Round(100 * pcnt, 0))
        Dim sngPercent As String = CStr(pcntInt)
        Dim status As String

        status = sngPercent & "%"

        If pcntInt <= pbStatus.Maximum Then
            lblStatus.Text = status
            pbStatus.Value = pcntInt
            DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Sorts the IDs in sortID(LB..UB) by their matching sortTRD strings. Both slices are copied
    ''' into zero-based buffers and sorted together with Array.Sort(keys, items). Only sortID is
    ''' written back, and sortTRD keeps its old order. Example: LB=2, UB=4,
    ''' sortTRD(2..4)={"c","a","b"} and sortID(2..4)={7,8,9} gives sortID(2..4)={8,9,7}. When UB is
    ''' not greater than LB, nothing changes.
    ''' </summary>
    Private Sub LSort(ByVal LB As Integer, ByVal UB As Integer)
        Dim strSort() As String 'String-Buffer zum sortieren
        Dim idSort() As Integer 'ID-Buffer zum sortieren

        Dim i, x As Integer

        If UB > LB Then
            Dim upper As Integer = UB - LB
            ReDim strSort(upper)    'Dimensionieren und Löschen (String-Buffer).
            ReDim idSort(upper)     'Dimensionieren und Löschen (ID-Buffer).

            'Buffer füllen
            For i = LB To UB
                strSort(x) = sortTRD(i)
                idSort(x) = sortID(i)
                x += 1
            Next

            'Strings sortieren
            System.Array.Sort(strSort, idSort)

            'Buffer auslessen
            For i = LB To UB
                sortID(i) = idSort(i - LB)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same sort as LSort, with PROTECTOR_getDeviceFirmware calls added. TIME_PASSED(0) is called
    ''' first. Both loops call PROTECTOR_getDeviceFirmware whenever TIME_PASSED(800) returns more
    ''' than zero, and it is called once more after the write-back. The firmware values are not
    ''' used. Returns True only when UB &gt; LB; otherwise it keeps the default False.
    ''' </summary>
    Private Function LSort_PROTECTOR(ByVal LB As Integer, ByVal UB As Integer) As Boolean
        Call TIME_PASSED(0)

        Dim strSort() As String 'String-Buffer zum sortieren
        Dim idSort() As Integer 'ID-Buffer zum sortieren

        Dim i, x As Integer

        Dim FirmwareMa, FirmwareMi As Byte
        Dim FirmwareSubMa, FirmwareSubMi As Byte

        If UB > LB Then
            Dim upper As Integer = UB - LB
            ReDim strSort(upper)    'Dimensionieren und Löschen (String-Buffer).
            ReDim idSort(upper)     'Dimensionieren und Löschen (ID-Buffer).

            'Buffer füllen
            For i = LB To UB
                strSort(x) = sortTRD(i)
                idSort(x) = sortID(i)
                x += 1

                If TIME_PASSED(800) > 0 Then
                    PROTECTOR_getDeviceFirmware(FirmwareMa, FirmwareMi, FirmwareSubMa, FirmwareSubMi)
                End If
            Next

            'Strings sortieren
            System.Array.Sort(strSort, idSort)

            'Buffer auslessen
            For i = LB To UB
                sortID(i) = idSort(i - LB)

                If TIME_PASSED(800) > 0 Then
                    PROTECTOR_getDeviceFirmware(FirmwareMa, FirmwareMi, FirmwareSubMa, FirmwareSubMi)
                End If
            Next

            PROTECTOR_getDeviceFirmware(FirmwareMa, FirmwareMi, FirmwareSubMa, FirmwareSubMi)

            LSort_PROTECTOR = True

        End If
    End Function

    ''' <summary>
    ''' After appending, the caret is moved to the end and scrolled into view so the newest text
    ''' stays visible. DoEvents then repaints during blocking work.
    ''' </summary>
    Sub AppendText(ByVal txt As String)
        txtOneButtonGoStatusMessages.AppendText(txt)
        txtOneButtonGoStatusMessages.SelectionStart = Len(txtOneButtonGoStatusMessages.Text)

        txtOneButtonGoStatusMessages.ScrollToCaret()
        DoEvents()
    End Sub

#Region "Zeitzonen Hinzufügen"
    ''' <summary>
    ''' Converts time zones 1 to 31 into per-weekday byte buffers and passes them to domcom4.
    ''' TzFound must allow index 31. It is True where a zone was loaded and False where a blank
    ''' DeviceTimeZone(Nothing) was used instead. Always returns True.
    ''' </summary>
    Public Function Prepare_Timezones(ByRef TzFound() As Boolean) As Boolean
        ' ZoneBuf is indexed by weekday 1..7, slot 1..3 and field 1..4 (from hour, from minute, to
        ' hour, to minute). Index 0 of each dimension is never written and stays 0.
        Dim ZoneBuf(7, 3, 4) As Byte
        Dim ZoneBufTemp(4, 3, 4) As Byte
        Dim weekdayCounter As Integer
        Dim zoneNumberCounter As Byte
        Dim timezone As DeviceTimeZone
        Dim ZoneNumber As Integer

        'Zeitzonen Anzahl setzen
        domcom4.ZZoneCount = 31

        For zoneNumberCounter = 1 To 31
            timezone = DeviceTimeZoneDBConnector.Load(zoneNumberCounter)
            If Not timezone Is Nothing Then
                TzFound(zoneNumberCounter) = True
            Else
                ' The blank zone is still converted below, so every zone number gets a buffer sent
                ' to domcom4.
                timezone = New DeviceTimeZone(Nothing)
                TzFound(zoneNumberCounter) = False
            End If

            For weekdayCounter = 1 To 7
                Dim fromToToSave1 As TimeZoneFromTo = Nothing
                Dim fromToToSave2 As TimeZoneFromTo = Nothing
                Dim fromToToSave3 As TimeZoneFromTo = Nothing

                ' weekdayCounter 1 to 7 reads the Day0 to Day6 properties.
                Select Case weekdayCounter
                    Case 1
                        fromToToSave1 = timezone.Day0TimeZoneFromTo1
                        fromToToSave2 = timezone.Day0TimeZoneFromTo2
                        fromToToSave3 = timezone.Day0TimeZoneFromTo3
                    Case 2
                        fromToToSave1 = timezone.Day1TimeZoneFromTo1
                        fromToToSave2 = timezone.Day1TimeZoneFromTo2
                        fromToToSave3 = timezone.Day1TimeZoneFromTo3
                    Case 3
                        fromToToSave1 = timezone.Day2TimeZoneFromTo1
                        fromToToSave2 = timezone.Day2TimeZoneFromTo2
                        fromToToSave3 = timezone.Day2TimeZoneFromTo3
                    Case 4
                        fromToToSave1 = timezone.Day3TimeZoneFromTo1
                        fromToToSave2 = timezone.Day3TimeZoneFromTo2
                        fromToToSave3 = timezone.Day3TimeZoneFromTo3
                    Case 5
                        fromToToSave1 = timezone.Day4TimeZoneFromTo1
                        fromToToSave2 = timezone.Day4TimeZoneFromTo2
                        fromToToSave3 = timezone.Day4TimeZoneFromTo3
                    Case 6
                        fromToToSave1 = timezone.Day5TimeZoneFromTo1
                        fromToToSave2 = timezone.Day5TimeZoneFromTo2
                        fromToToSave3 = timezone.Day5TimeZoneFromTo3
                    Case 7
                        fromToToSave1 = timezone.Day6TimeZoneFromTo1
                        fromToToSave2 = timezone.Day6TimeZoneFromTo2
                        fromToToSave3 = timezone.Day6TimeZoneFromTo3
                End Select

                Dim tmpValue As Byte
                'Timezone: Feld 1
                tmpValue = fromToToSave1.FromHour
                ' A stored 255 is written as 0, e.g. a FromHour of 255 reaches the buffer as 0.
                ' The same rule holds for all twelve fields below.
                If tmpValue = 255 Then tmpValue = 0
                ZoneBuf(weekdayCounter, 1, 1) = tmpValue
                tmpValue = fromToToSave1.FromMinute
                If tmpValue = 255 Then tmpValue = 0
                ZoneBuf(weekdayCounter, 1, 2) = tmpValue
                tmpValue = fromToToSave1.ToHour
                If tmpValue = 255 Then tmpValue = 0
                ZoneBuf(weekdayCounter, 1, 3) = tmpValue
                tmpValue = fromToToSave1.ToMinute
                If tmpValue = 255 Then tmpValue = 0
                ZoneBuf(weekdayCounter, 1, 4) = tmpValue
                'Timezone: Feld 2
                tmpValue = fromToToSave2.FromHour
                If tmpValue = 255 Then tmpValue = 0
                ZoneBuf(weekdayCounter, 2, 1) = tmpValue
                tmpValue = fromToToSave2.FromMinute
                If tmpValue = 255 Then tmpValue = 0
                ZoneBuf(weekdayCounter, 2, 2) = tmpValue
                tmpValue = fromToToSave2.ToHour
                If tmpValue = 255 Then tmpValue = 0
                ZoneBuf(weekdayCounter, 2, 3) = tmpValue
                tmpValue = fromToToSave2.ToMinute
                If tmpValue = 255 Then tmpValue = 0
                ZoneBuf(weekdayCounter, 2, 4) = tmpValue
                'Timezone: Feld 3
                tmpValue = fromToToSave3.FromHour
                If tmpValue = 255 Then tmpValue = 0
                ZoneBuf(weekdayCounter, 3, 1) = tmpValue
                tmpValue = fromToToSave3.FromMinute
                If tmpValue = 255 Then tmpValue = 0
                ZoneBuf(weekdayCounter, 3, 2) = tmpValue
                tmpValue = fromToToSave3.ToHour
                If tmpValue = 255 Then tmpValue = 0
                ZoneBuf(weekdayCounter, 3, 3) = tmpValue
                tmpValue = fromToToSave3.ToMinute
                If tmpValue = 255 Then tmpValue = 0
                ZoneBuf(weekdayCounter, 3, 4) = tmpValue
            Next weekdayCounter

            ' Zone numbers are passed both one-based and zero-based, e.g. zone 1 gives ZoneNumber
            ' 0.
            ZoneNumber = zoneNumberCounter - 1
            domcom4.Set_ZZoneBuf7(zoneNumberCounter, ZoneNumber, ZoneBuf)

            'Für die 5 Datums-Zeitzonen das letzte Array speichern um für jedes Datum es in die GUI abzuspeichern
            For i As Integer = 1 To 4
                ' All four entries i = 1 to 4 receive weekday 7's three slots, and entry 0 stays
                ' zero.
                For j As Integer = 1 To 3
                    ZoneBufTemp(i, j, 1) = ZoneBuf(7, j, 1)
                    ZoneBufTemp(i, j, 2) = ZoneBuf(7, j, 2)
                    ZoneBufTemp(i, j, 3) = ZoneBuf(7, j, 3)
                    ZoneBufTemp(i, j, 4) = ZoneBuf(7, j, 4)
                Next j
            Next i
            domcom4.Set_ZZoneBuf4(ZoneNumber, ZoneBufTemp)
        Next zoneNumberCounter

        'Arrays leeren
        ZoneBufTemp = Nothing
        ZoneBuf = Nothing

        Return True
    End Function
#End Region

#Region "Feiertage hinzufügen"
    ''' <summary>
    ''' Looks up holiday ids 0 to 31 (32 lookups) and packs the ones found into positions 1..found,
    ''' with room for all 32. found is reset to 0 first and ends as the count. Example: only ids 3
    ''' and 10 exist, so found = 2, buffer(1) is holiday 3, buffer(2) is holiday 10, and FTagCount =
    ''' 2. Always returns True.
    ''' </summary>
    Public Function Prepare_Feiertage(ByRef found As Integer) As Boolean
        Dim feriertageBuffer(32) As Holiday
        Dim counterTemp As Byte
        Dim counterLoop As Integer

        found = 0

        'Standard Feiertage -> max = 31
        For counterTemp = 0 To 31
            Dim feiertag As Holiday = HolidayDBConnector.Load(counterTemp)
            If Not feiertag Is Nothing Then
                found += 1
                feriertageBuffer(found) = feiertag
            End If
        Next counterTemp

        ' Entry 0 gets a placeholder, but the sending loop starts at 1, so it is never passed on.
        feriertageBuffer(0) = New Holiday(0, New DayMonthCenturyYear(Nothing, Nothing, Nothing, Nothing))

        ' found starts at 0 and only grows, so both branches store the number of holidays found.
        If found < 1 Then
            domcom4.FTagCount = 0 ' gefundene Anzahl der Ferientage
        Else
            domcom4.FTagCount = found ' gefundene Anzahl der Ferientage
        End If

        For counterLoop = 1 To found
            domcom4.Set_FTagBuf(counterLoop, feriertageBuffer(counterLoop).Day.Day, feriertageBuffer(counterLoop).Day.Month, feriertageBuffer(counterLoop).Day.Century, feriertageBuffer(counterLoop).Day.Year)
        Next counterLoop

        Prepare_Feiertage = True
    End Function
#End Region

#Region "Ferien hinzufügen"
    ''' <summary>
    ''' Writes into the domcom4 object passed in, which hides the domcom4 used by the other
    ''' functions here. found is not reset, so counting continues from the caller's value. The
    ''' caller should pass 0, and found must not go past 15, the last index of ferienBuffer. Always
    ''' returns True.
    ''' </summary>
    Public Function Prepare_Ferien(ByRef found As Integer, ByVal domcom4 As domcom4.domcom) As Boolean
        Dim ferienBuffer(15) As Vacation
        Dim counterTemp As Byte
        Dim counterLoop1, counterLoop2 As Integer

        'Standard Ferientage
        For counterTemp = 0 To 14
            ' Vacation ids 0 to 14 are tried, 15 lookups in all.
            Dim ferien As Vacation = VacationDBConnector.Load(counterTemp)
            If Not ferien Is Nothing Then
                found += 1
                ferienBuffer(found) = ferien
            End If
        Next counterTemp

        If found < 1 Then
            domcom4.FTagCount = 0 ' gefundene Anzahl der Ferientage
        Else
            ' Each vacation uses two buffer entries, its start day and its end day, so the count
            ' is doubled.
            domcom4.FTagCount = found * 2 ' gefundene Anzahl der Ferientage
        End If

        counterLoop2 = 0
        ' The entries are written start then end. Example: two vacations A and B fill slot 1 with
        ' A's start, 2 with A's end, 3 with B's start and 4 with B's end.
        For counterLoop1 = 1 To found
            counterLoop2 = counterLoop2 + 1
            domcom4.Set_FTagBuf(counterLoop2, ferienBuffer(counterLoop1).StartDay.Day, ferienBuffer(counterLoop1).StartDay.Month, ferienBuffer(counterLoop1).StartDay.Century, ferienBuffer(counterLoop1).StartDay.Year)
            counterLoop2 = counterLoop2 + 1
            domcom4.Set_FTagBuf(counterLoop2, ferienBuffer(counterLoop1).EndDay.Day, ferienBuffer(counterLoop1).EndDay.Month, ferienBuffer(counterLoop1).EndDay.Century, ferienBuffer(counterLoop1).EndDay.Year)
        Next counterLoop1

        Prepare_Ferien = True
    End Function
#End Region
End Class
