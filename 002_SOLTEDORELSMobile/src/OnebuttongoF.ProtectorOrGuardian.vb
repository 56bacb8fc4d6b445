' Runs one complete service session against a Protector or Guardian lock unit for the device
' selected by CURRENT_DEVICE_TYPE and CURRENT_DEVICE_NUMBER. It talks to the unit through the
' PROTECTOR_* and ELS_P_* calls and to the handheld's database through the DB connectors. First it
' reads the battery state and firmware and sets the IDs and database mode. Then, switched by the
' PROGRAM_* and READ_EVENTS flags, it writes date and time, time zones, holidays, vacations,
' parameters and transponder rights, reads the event log and writes the blacklist. Progress goes
' to the text output and status bar, and after each DoEvents a zero value of go ends the run.
' Every failure jumps to FILEERROR and returns False; True means the session finished or the
' device had no database record.
Imports SharedDLL.ELS.Mobile.Connectors
Imports SharedDLL.ELS.Mobile.Objects
Imports SharedDLL.ELS.Mobile.SupportClasses
Imports SOLTEDOR.ELS.Mobile.Convert
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SharedDLL.FileSystem
Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Enums
Partial Public Class OnebuttongoF
    Inherits Form

    ''' <summary>
    ''' IsGuardian changes several steps: the device name used in log lines, the firmware thresholds
    ''' for reading the event mode, and the office time value sent with the parameters. It also
    ''' skips the depassivation step, which runs for Protector units alone.
    ''' </summary>
    Private Function GO_FOR_PROTECTOR_OR_GUARDIAN(Optional ByVal IsGuardian As Boolean = False) As Boolean
        ' Seven bytes, indices 0 to 6. Indices 1 to 6 hold the depassivation setting after
        ' ELS_DBgetELSdevDB1, and index 0 is set just before the block is written to the unit.
        Dim DEVDB1(6) As Byte
        Dim BATTERY_LEVEL As Byte
        Dim WARNING_LEVEL As Byte
        Dim FW_VERSION As Byte
        Dim FW_YEAR As Byte
        Dim FW_MONTH As Byte
        Dim FW_DAY As Byte
        Dim LOW_POWER_MODE As Byte
        Dim EVENTLEVEL As Byte
        Dim DBCandidate As Integer
        Dim PDADBMode As Byte
        Dim Object_ID As Integer
        Dim Area_ID As Integer
        Dim Device_ID As Integer
        Dim Object_PW As Integer
        Dim A As String
        Dim Indexed As Boolean
        ' Either of these two flags, once set during the run, makes the session end with
        ' PROTECTOR_SoftReset instead of a plain disconnect.
        Dim lowPowerModeChanged As Boolean
        Dim timeBatAchieved As Boolean
        Dim batteryState As Byte

        Dim DF As SOLTEDOR.ELS.Mobile.Objects.Device
        Dim deviceName As String
        If IsGuardian Then
            deviceName = "ELS Guardian"
        Else
            deviceName = "ELS Protector"
        End If

        ' The lookup uses the shared current device type and number. Without a database record
        ' nothing is sent to the unit and True is returned, so this case does not count as a
        ' failure.
        DF = SOLTEDOR.ELS.Mobile.Connectors.DeviceDBConnector.Find(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER)
        If DF Is Nothing Then
            AppendText(AddHdLR(Translate("obgUnknown")) & vbNewLine)
            AppendText(Translate("obgNoDataForDevice") & vbNewLine)
            Return True
        End If

        ' The device key is shown as two hex digits of the type, a dot and eight hex digits of the
        ' device number.
        A = hex0(CURRENT_DEVICE_TYPE, 2) & "." & hex0(CURRENT_DEVICE_NUMBER, 8)
        AppendText(AddChr34(A) & vbNewLine & vbNewLine)
        AppendText(Translate("Description") & ": ")
        ' Only the first 40 characters of the description are shown, with trailing spaces cut.
        AppendText(AddChr34(RTrim(Mid(DF.Description, 1, 40))) & vbNewLine)

        Dim bat_level As Byte
        ' Battery state is coded 5 to 7 for warning levels 1 to 3, and 1 to 4 from the level in
        ' quarters when there is no warning. For example, warning 0 with a level of 60 gives state
        ' 2. If the read returns 0, batteryState and WARNING_LEVEL keep their default 0 and are
        ' still stored below.
        If PROTECTOR_getBattery(WARNING_LEVEL, bat_level, BATTERY_LEVEL, _
                                0, 0) > 0 Then
            Select Case WARNING_LEVEL
                Case 1
                    batteryState = 5
                Case 2
                    batteryState = 6
                Case 3
                    batteryState = 7
                Case Else
                    If bat_level >= 75 Then
                        batteryState = 1
                    ElseIf bat_level >= 50 Then
                        batteryState = 2
                    ElseIf bat_level >= 25 Then
                        batteryState = 3
                    Else
                        batteryState = 4
                    End If
            End Select
        End If
        ' Warning levels 1 to 3 show the error image. Otherwise a level of 50 or more picks
        ' InitialImage and anything lower picks the plain Image, all three taken from
        ' picBatterie2.
        If WARNING_LEVEL = 1 Or WARNING_LEVEL = 2 Or WARNING_LEVEL = 3 Then
            Me.picBatterie.Image = Me.picBatterie2.ErrorImage
        ElseIf (bat_level >= 50) Then
            Me.picBatterie.Image = Me.picBatterie2.InitialImage
        Else
            Me.picBatterie.Image = Me.picBatterie2.Image
        End If

        Me.picBatterie.Visible = True

        DoEvents()

        ' The battery result is saved to the device record before any other step, so it is kept
        ' even if the session fails later.
        DF.Info.BatteryLevel = batteryState
        DF.BatteryInfo.WarningLevel = WARNING_LEVEL
        DeviceDBConnector.Save(DF)

        DoEvents()
        ' go is checked after each DoEvents in this method, and a zero value ends the run through
        ' FILEERROR with False.
        If go = 0 Then
            GoTo FILEERROR
        End If

        Dim DeviceMode As Byte

        ' Mode values above 2 are treated as 0, both for the mode stored with the device and for
        ' the system mode from DB_GetDbMode, so the Select blocks below never see them.
        DeviceMode = DF.Info.DBMode
        If DeviceMode > 2 Then DeviceMode = 0

        PDADBMode = DB_GetDbMode()
        If PDADBMode > 2 Then PDADBMode = 0

        Dim SPS As Boolean
        ' SPS is True only in system mode 2, and it later decides whether the blacklist is
        ' written.
        SPS = PDADBMode = 2

        Object_ID = DF.Info.ObjectID
        Device_ID = DF.Info.DeviceID
        Area_ID = DF.Info.AreaID
        Object_PW = DF.Info.ObjectPassword

        Dim SPSZero, SPSNotSupported As Boolean
        ' SPSZero matches one fixed ID pair in the device record, and SPSNotSupported matches
        ' device type &H40. Either one forces the conventional branch below and suppresses the
        ' mode mismatch warning.
        SPSZero = Device_ID = &HFFFF42 And Area_ID = &HFFFF
        SPSNotSupported = (CURRENT_DEVICE_TYPE = &H40)

        ' In the conventional branch all IDs are replaced by all-bits-set values before mode 0 is
        ' written (&HFFFFFFFF stored in an Integer is -1). The IDs from the device record are sent
        ' only in the Else branch.
        If PDADBMode = 0 _
        Or SPSZero _
        Or SPSNotSupported Then 'Dialog converter
            Object_ID = &HFFFFFF
            Device_ID = &HFFFFFF
            Area_ID = &HFFFF
            Object_PW = &HFFFFFFFF
            If PROTECTOR_setIDs(Object_ID, Device_ID, Area_ID, Object_PW) = 0 Then
                AppendText(Translate("txtBadConnection") & vbNewLine)
                GoTo FILEERROR
            End If

            AppendText(Translate("txt_DBMODE") & ": " & Translate("txt_DBConv") & "... ")
            If PROTECTOR_setDBMode(0) = 0 Then
                AppendText(Translate("txtBadConnection") & vbNewLine)
                GoTo FILEERROR
            End If
            AppendText(Translate("obgOK") & vbNewLine)
        Else 'Indexed or Intelligent
            ' Indexed and intelligent modes send the record's IDs and then the system mode itself.
            ' Both set Indexed, which caps the transponder count at 300 later on.
            If PROTECTOR_setIDs(Object_ID, Device_ID, Area_ID, Object_PW) = 0 Then
                AppendText(Translate("txtBadConnection") & vbNewLine)
                GoTo FILEERROR
            End If
            If PDADBMode = 1 Then
                AppendText(Translate("txt_DBMODE") & ": " & Translate("txt_DBIndexed") & "... ")
            ElseIf PDADBMode = 2 Then
                AppendText(Translate("txt_DBMODE") & ": " & Translate("txt_DBIntelligent") & "... ")
            End If

            If PROTECTOR_setDBMode(PDADBMode) = 0 Then
                AppendText(Translate("txtBadConnection") & vbNewLine)
                GoTo FILEERROR
            End If
            AppendText(Translate("obgOK") & vbNewLine)
            Indexed = True
        End If
        DoEvents()

        If go = 0 Then
            GoTo FILEERROR
        End If

        Dim pcmodestring As String
        Select Case PDADBMode
            Case 1
                pcmodestring = Translate("txt_DBIndexed")
            Case 2
                pcmodestring = Translate("txt_DBIntelligent")
            Case Else
                pcmodestring = Translate("txt_DBConv")
        End Select
        Dim devdbmodestring As String
        Select Case DeviceMode
            Case 1
                devdbmodestring = Translate("txt_DBIndexed")
            Case 2
                devdbmodestring = Translate("txt_DBIntelligent")
            Case Else
                devdbmodestring = Translate("txt_DBConv")
        End Select
        ' The warning compares the stored device mode with the system mode after both were
        ' clamped. By this point the unit has already been switched to the system mode, or to 0.
        If DeviceMode <> PDADBMode AndAlso Not SPSNotSupported AndAlso Not SPSZero Then
            A = using2S("Warning: Device DbMode (#) is different from System DbMode (#).!", devdbmodestring, pcmodestring)
            AppendText(A & vbNewLine)
        End If

        ' All remaining steps sit inside the Else branch. A failed firmware read therefore prints
        ' its message, falls through to FILEERROR and returns False.
        If PROTECTOR_getDeviceFirmware(FW_DAY, FW_MONTH, FW_YEAR, FW_VERSION) = 0 Then
            AppendText(Translate("txtBadConnection") & vbNewLine)
        Else
            ' The version byte is shown as its first hex digit, a dot and hex0 of the byte with
            ' width 1. The date bytes are shown as two hex digits each, with "20" in front of the
            ' year.
            A = Mid(Hex(FW_VERSION), 1, 1) & "." & hex0(FW_VERSION, 1) & " - " & hex0(FW_DAY, 2) & "." & hex0(FW_MONTH, 2) & ".20" & hex0(FW_YEAR, 2)
            AppendText(Translate("txtFirmware") & ": " & AddChr34(A) & vbNewLine)

            ' The extended data record also supplies the office time value and the depassivation
            ' setting used below. Its firmware version is written back only when it differs from
            ' the unit's.
            Dim DUE As DeviceExtendedData = DeviceExtendedDataDBConnector.Load(DF)
            If DUE.FirmwareVersion <> FW_VERSION Then
                DUE.FirmwareVersion = FW_VERSION
                DeviceExtendedDataDBConnector.Save(DUE, DF.DeviceType)
            End If

            DoEvents()
            If go = 0 Then
                GoTo FILEERROR
            End If

            Dim CENTURY_STRING As Byte
            Dim WEEKDAY_STRING As Byte
            Dim HOUR_STRING As Byte
            Dim MINUTE_STRING As Byte
            Dim SECOND_STRING As Byte

            If PROGRAM_TIMEANDDATE = True Then
                ' From here FW_DAY, FW_MONTH and FW_YEAR carry the handheld's date, not the
                ' firmware date. FW_VERSION is not touched, so the version checks further down
                ' still see the firmware version.
                PDA_getSystemDateTime(WEEKDAY_STRING, FW_DAY, FW_MONTH, CENTURY_STRING, FW_YEAR, _
                                      HOUR_STRING, MINUTE_STRING, SECOND_STRING)
                ' Only result 1 counts as success for the date and time write; any other result
                ' aborts the session.
                If PROTECTOR_setDateAndTime(FW_DAY, FW_MONTH, CENTURY_STRING, FW_YEAR, _
                                            WEEKDAY_STRING, HOUR_STRING, MINUTE_STRING, SECOND_STRING) = 1 Then
                    AppendText(Translate("obgSetDate") & ": " & str0(FW_DAY, 2, False) & "." & str0(FW_MONTH, 2, False) _
                               & ".20" & str0(FW_YEAR, 2, False) & vbNewLine)
                    A = Translate("obgSetTime") & ": " & str0(HOUR_STRING, 2, False) & ":" & str0(MINUTE_STRING, 2, False) _
                        & ":" & str0(SECOND_STRING, 2, False) & vbNewLine
                    AppendText(A)
                Else
                    AppendText(Translate("obgFailedTimDat") & vbNewLine)
                    GoTo FILEERROR
                End If
                PDA_log(String.Format("OBG: wrote time and date to {0} [0047]", deviceName))

            End If

            DoEvents()
            If go = 0 Then GoTo FILEERROR

            If PROGRAM_TIMEZONES = True Then
                AppendText(Translate("txtTimezones") & " ")
                DoEvents()
                Dim curTimeZoneID As Byte
                Dim TimeZone_ As DeviceTimeZone
                ' All 31 zone slots are written in order, so every slot on the unit is covered. A
                ' slot with no database record is written as a zone parsed from 84 copies of
                ' dllChr(255).
                For curTimeZoneID = 1 To 31
                    TimeZone_ = DeviceTimeZoneDBConnector.Load(curTimeZoneID)
                    If TimeZone_ Is Nothing Then
                        TimeZone_ = New DeviceTimeZone(curTimeZoneID)
                        TimeZone_.Parse(New String(dllChr(255), 84))
                        If PROTECTOR_writeTimezone(curTimeZoneID, TimeZone_.ToString) <> 1 Then
                            AppendText(vbNewLine & Translate("obgFailed") & " " & Translate("txtTimezone") & " " & curTimeZoneID & vbNewLine)
                            GoTo FILEERROR
                        End If
                    Else
                        If PROTECTOR_writeTimezone(curTimeZoneID, TimeZone_.ToString) <> 1 Then
                            AppendText(vbNewLine & Translate("obgFailed") & " " & Translate("txtTimezone") & " " & curTimeZoneID & vbNewLine)
                            GoTo FILEERROR
                        End If
                    End If

                    ' Progress updates on every fifth zone; for example, zone 10 gives 10 / 31,
                    ' about 0.32.
                    If curTimeZoneID Mod 5 = 0 Then StatusBar(curTimeZoneID / 31#)
                    DoEvents()
                    If go = 0 Then GoTo FILEERROR
                Next
                AppendText(" " & Translate("obgSuccess") & vbNewLine)
                PDA_log(String.Format("OBG: wrote timzones to {0} [0048]", deviceName))

            End If

            DoEvents()
            If go = 0 Then GoTo FILEERROR

            Dim INDEX As Byte
            If PROGRAM_HOLIDAYS = True Then
                AppendText(Translate("txtHolidays") & " ")
                DoEvents()
                ' The holiday list is cleared, filled from database slots 0 to 31 with missing
                ' slots skipped, and then sent to the unit in one PROTECTOR_writeHolidays call.
                ELS_P_clearHolidays()
                For INDEX = 0 To 31
                    Dim holidayItem As Holiday
                    holidayItem = HolidayDBConnector.Load(INDEX)
                    If holidayItem IsNot Nothing Then
                        ELS_P_setHoliday(holidayItem.ID, holidayItem.Day.Day, holidayItem.Day.Month, holidayItem.Day.Century, holidayItem.Day.Year)
                    End If
                Next
                If PROTECTOR_writeHolidays() <> 1 Then
                    AppendText(vbNewLine & Translate("obgFailed") & " " & Translate("txtHolidays") & vbNewLine)
                    GoTo FILEERROR
                Else
                    AppendText(Translate("obgSuccess") & vbNewLine)
                    PDA_log("OBG: wrote holidays to ELS-P/AccessManager [0049]")
                End If
            End If
            DoEvents()
            If go = 0 Then GoTo FILEERROR

            If PROGRAM_VACATIONS = True Then
                AppendText(Translate("txtVacations") & " ")
                ' Vacations follow the same clear, fill and write pattern over slots 0 to 14, and
                ' each entry carries a start date and an end date.
                ELS_P_clearVacation()
                For INDEX = 0 To 14
                    Dim vacationItem As Vacation
                    vacationItem = VacationDBConnector.Load(INDEX)

                    If vacationItem IsNot Nothing Then
                        ELS_P_setVacation(vacationItem.ID, vacationItem.StartDay.Day, vacationItem.StartDay.Month, vacationItem.StartDay.Century, vacationItem.StartDay.Year, vacationItem.EndDay.Day, vacationItem.EndDay.Month, vacationItem.EndDay.Century, vacationItem.EndDay.Year)
                    End If
                Next
                If PROTECTOR_writeVacation() <> 1 Then
                    AppendText(vbNewLine & Translate("obgFailed") & " " & Translate("txtVacations") & vbNewLine)
                    GoTo FILEERROR
                Else
                    AppendText(" " & Translate("obgSuccess") & vbNewLine)
                    PDA_log(String.Format("OBG: wrote vacations to {0} [0050]", deviceName))
                End If
            End If
            DoEvents()
            If go = 0 Then GoTo FILEERROR

            ' Any setting outside its accepted range is sent as &HFF and is not shown. The ranges
            ' are coupling time 1 to 30 s, free-door zone 0 to 31, special function 0 to 4, and
            ' override zones 0 to 32.
            If PROGRAM_SPS Then
                Dim SPS1 As Byte
                SPS1 = DF.Info.CouplingTime
                If SPS1 >= 1 And SPS1 <= 30 Then
                    AppendText(Translate("txt_ClutchOpenTime") & ": " & SPS1 & " " & Translate("txtSec") & vbNewLine)
                Else
                    SPS1 = &HFF
                End If

                Dim SPS2 As Byte
                SPS2 = DF.Info.FreeDoorTZ
                If SPS2 >= 0 And SPS2 <= 31 Then
                    AppendText(Translate("txt_OpenTZ") & ": " & SPS2 & vbNewLine)
                Else
                    SPS2 = &HFF
                End If

                Dim SPS7 As Byte
                SPS7 = DF.Info.SpecialFunction
                If SPS7 >= 0 And SPS7 <= 4 Then
                    AppendText(Translate("txt_SpecialFunction") & ": " & SPS7 & vbNewLine)
                Else
                    SPS7 = &HFF
                End If

                Dim overrideTZ0 As Byte, overrideTZ1 As Byte
                overrideTZ0 = DF.Info.OverrideTZ0
                If overrideTZ0 >= 0 And overrideTZ0 <= 32 Then
                    AppendText(Translate("txtPROToverrideTZs") & " <A>: " & overrideTZ0 & vbNewLine)
                Else
                    overrideTZ0 = &HFF
                End If

                overrideTZ1 = DF.Info.OverrideTZ1
                If overrideTZ1 >= 0 And overrideTZ1 <= 32 Then
                    AppendText(Translate("txtPROToverrideTZs") & " <B>: " & overrideTZ1 & vbNewLine)
                Else
                    overrideTZ1 = &HFF
                End If

                ' Only the stored value 2 is passed on as battery-save mode; any other value is
                ' sent as 0.
                LOW_POWER_MODE = DF.Info.LowPowerMode
                If LOW_POWER_MODE = 2 Then
                    AppendText(Translate("txt_BattSaveMode") & ": " & Translate("txtYes") & vbNewLine)
                Else
                    AppendText(Translate("txt_BattSaveMode") & ": " & Translate("txtNo") & vbNewLine)
                    LOW_POWER_MODE = 0
                End If

                Dim timeBatteryOffice As Byte
                ' A Guardian sends the office time value from the extended data, while a Protector
                ' sends &HFF in that position.
                If IsGuardian Then
                    timeBatteryOffice = DUE.TimeZoneOfficeFeature
                Else
                    timeBatteryOffice = &HFF
                End If

                Dim parameters(6) As Byte
                ' The current parameters are read first so that their sixth byte can be compared
                ' with the new low-power mode. A difference sets lowPowerModeChanged, which leads
                ' to a soft reset at the end.
                If PROTECTOR_getParameters(parameters(0), parameters(1), parameters(2), parameters(3), parameters(4), parameters(5), parameters(6)) = 0 Then
                    AppendText(Translate("txtBadConnection") & vbNewLine)
                    GoTo FILEERROR
                End If

                If LOW_POWER_MODE <> parameters(5) Then lowPowerModeChanged = True
                If PROTECTOR_setParameters(SPS1, SPS2, SPS7, overrideTZ0, overrideTZ1, LOW_POWER_MODE, timeBatteryOffice) = 0 Then
                    AppendText(Translate("txtBadConnection") & vbNewLine)
                    GoTo FILEERROR
                End If
            End If

            DoEvents()
            If go = 0 Then GoTo FILEERROR

            ' The thresholds are compared with the raw version byte: 49 is &H31 and 33 is &H21.
            ' For example, a Protector at 33 reads the event mode, but one at 32 skips it.
            Dim featureSupported As Boolean
            If IsGuardian Then
                featureSupported = FW_VERSION >= 49
            Else
                featureSupported = FW_VERSION >= 33
            End If
            If featureSupported Then
                If PROTECTOR_ReadEVTXMODE(EVENTLEVEL) <> 1 Then
                    AppendText(Translate("txtBadConnection") & vbNewLine)
                    GoTo FILEERROR
                End If

                A = Translate("txt_EVTXMODE") & ": "
                ' Event levels 1 and 2 are shown with their number; 0 or any other value is shown
                ' as No.
                Select Case EVENTLEVEL
                    Case 1
                        A = A & using1I(Translate("txt_EVTXMODE_Level"), 1)
                    Case 2
                        A = A & using1I(Translate("txt_EVTXMODE_Level"), 2)
                    Case Else
                        A = A & Translate("txtNo")
                End Select
                AppendText(A & vbNewLine)

                DoEvents()
                If go = 0 Then
                    GoTo FILEERROR
                End If
            End If

            ' Depassivation is handled here for Protector firmware 37 (&H25) or later.
            If Not IsGuardian Then
                featureSupported = FW_VERSION >= 37
                If featureSupported Then
                    Dim timeDepassivation As Integer = DUE.Depassivation
                    ' ELS_DBgetELSdevDB1 is given the depassivation time and DEVDB1(1), and bytes
                    ' 1 to 6 then form a twelve-digit hex string. That string is compared with the
                    ' six bytes read back from the unit at 129.
                    ELS_DBgetELSdevDB1(timeDepassivation, DEVDB1(1))
                    Dim s1 As String = ""
                    For i As Integer = 1 To 6
                        s1 &= hex0(DEVDB1(i), 2)
                    Next
                    Dim BUF1 As String = New String(dllChr(0), 3)
                    If PROTECTOR_ReadVEEPROM(129, 6, BUF1) = 0 Then
                        AppendText(Translate("txtBadConnection") & vbNewLine)
                        GoTo FILEERROR
                    End If
                    Dim s2 As String = ""
                    For j As Integer = 0 To 5
                        s2 &= hex0(dllMIDB(BUF1, j), 2)
                    Next
                    ' The block is written only when the two strings differ. DEVDB1(0) is set to
                    ' 129, the value used for the read, and a length of 7 covers indices 0 to 6. A
                    ' successful write sets timeBatAchieved, which forces the soft reset at the
                    ' end.
                    If s1 <> s2 Then
                        DEVDB1(0) = 129
                        If PROTECTOR_WriteVEEPROM(7, DEVDB1(0)) = 1 Then
                            timeBatAchieved = True
                        End If
                    End If

                    A = Translate("txt_WeeklyBatteryDepassivation") & ": "
                    ' Times 0 to 3 are shown as numbers 1 to 4 through Format2 together with the
                    ' hex string; for example, a value of 2 gives "#3". Other values show as No,
                    ' and " [+]" marks that the block was just written.
                    Select Case timeDepassivation
                        Case 0 To 3
                            A = A & Format2("#" & timeDepassivation + 1, s1)
                        Case Else
                            A = A & Translate("txtNo")
                    End Select
                    If timeBatAchieved Then
                        A = A & " [+]"
                    End If
                    AppendText(A & vbNewLine)

                    DoEvents()
                    If go = 0 Then GoTo FILEERROR
                End If
            End If

            If PROGRAM_TRANSPONDERS = True Then

                Dim ECNT As Integer
                ECNT = 0

                AppendText(Translate("obgTrdSearch") & vbNewLine)
                DBCandidate = 0
                ' TIME_PASSED(0) is called before the scan and TIME_PASSED(800) inside it.
                ' Whenever the latter returns above zero, the firmware is read again and the
                ' status bar advances, and a failed read aborts.
                TIME_PASSED(0)
                Dim i As Integer
                ' A candidate is any ID from 0 to 2999 that has both a transponder record and a
                ' lock plan entry for this device. At position DBCandidate it gets a ten-character
                ' key in sortTRD (two hex type digits and eight UID digits) and its ID in sortID.
                For i = 0 To 2999

                    Dim transponderItem As Transponder
                    transponderItem = TransponderDBConnector.Load(i)
                    If transponderItem IsNot Nothing Then
                        Dim lockPlanItem As LockPlan
                        lockPlanItem = LockPlanDBConnector.Load(DF.ID, i)
                        If lockPlanItem IsNot Nothing Then

                            sortTRD(DBCandidate) = hex0(transponderItem.TransponderType, 2) & hex0(transponderItem.TransponderUID, 8)
                            sortID(DBCandidate) = i
                            DBCandidate = DBCandidate + 1
                        End If
                    End If
                    If TIME_PASSED(800) > 0 Then
                        If PROTECTOR_getDeviceFirmware(FW_DAY, FW_MONTH, FW_YEAR, FW_VERSION) = 0 Then
                            AppendText(Translate("txtBadConnection") & vbNewLine)
                            GoTo FILEERROR
                        End If
                        StatusBar(i / 3000#)

                    End If
                Next

                ' The limits are checked before anything on the unit is removed. More than 300 in
                ' indexed or intelligent mode, or more than 1000 on device type &H40, aborts with
                ' the count shown.
                If Indexed = True And DBCandidate > 300 Then
                    AppendText(Translate("obgTooManyTransponders300") & " " & DBCandidate)
                    PDA_log("OBG: too many transponders (" & DBCandidate & ") for this device! [0057]")
                    GoTo FILEERROR
                End If
                If DF.DeviceType = &H40 And DBCandidate > 1000 Then
                    AppendText(Translate("obgTooManyTransponders1000") & " " & DBCandidate)
                    PDA_log("OBG: too many transponders (" & DBCandidate & ") for this device! [0057]")
                    GoTo FILEERROR
                End If
                If DBCandidate > 3000 Then
                    AppendText(Translate("obgTooManyTransponders3000") & " " & DBCandidate)
                    PDA_log("OBG: too many transponders (" & DBCandidate & ") for this device! [0057]")
                    GoTo FILEERROR
                End If

                ' Pending authorisations are flushed and all are deleted before any are added, once
                ' the limits above have passed, so the unit ends up holding only the list built below.
                PROTECTOR_flushAuthorisations()
                If PROTECTOR_delAllAuthorisations() <> 1 Then
                    AppendText(Translate("txtBadConnection") & vbNewLine)
                    GoTo FILEERROR
                End If

                If PROTECTOR_getDeviceFirmware(FW_DAY, FW_MONTH, FW_YEAR, FW_VERSION) = 0 Then
                    AppendText(Translate("txtBadConnection") & vbNewLine)
                    GoTo FILEERROR
                End If

                StatusBar(1)
                AppendText(Translate("obgTrdSort") & " ..." & vbNewLine)
                DoEvents()

                ' LSort_PROTECTOR is called over positions 0 to DBCandidate - 1, and the add loop
                ' then reads sortID position by position after this call.
                LSort_PROTECTOR(0, DBCandidate - 1)
                AppendText(Translate("txtTransponders") & " ")
                Dim lockPlan2 As LockPlan
                Dim AUTHENTICITY_ERROR As Byte
                ' Each entry reloads its lock plan and transponder, and transponder type &HFF is
                ' skipped. HITAG1 transponders send HITAG1ValidationMode where other types send
                ' TransponderAccessMode. Years go as two digits, so 2031 is sent as 31.
                For i = 0 To DBCandidate - 1
                    lockPlan2 = LockPlanDBConnector.Load(DF.ID, sortID(i))
                    If lockPlan2 IsNot Nothing Then
                        Dim transponderItem As Transponder
                        transponderItem = TransponderDBConnector.Load(sortID(i))
                        If CType(transponderItem.TransponderType, Byte) < &HFF Then
                            If transponderItem.TransponderType = TransponderType.HITAG1 Then
                                AUTHENTICITY_ERROR = PROTECTOR_addAuthorisation(CType(transponderItem.TransponderType, Byte), transponderItem.TransponderUID, CType(transponderItem.TransponderEncryptionMode, Byte), transponderItem.ValidFrom.Day, transponderItem.ValidFrom.Month, transponderItem.ValidFrom.Year - 2000, transponderItem.ValidFrom.Hour, transponderItem.ValidFrom.Minute, transponderItem.ValidTo.Day, transponderItem.ValidTo.Month, transponderItem.ValidTo.Year - 2000, transponderItem.ValidTo.Hour, transponderItem.ValidTo.Minute, lockPlan2.TimeZone, CType(transponderItem.HITAG1ValidationMode, Byte), lockPlan2.SPS3)
                            Else
                                AUTHENTICITY_ERROR = PROTECTOR_addAuthorisation(CType(transponderItem.TransponderType, Byte), transponderItem.TransponderUID, CType(transponderItem.TransponderEncryptionMode, Byte), transponderItem.ValidFrom.Day, transponderItem.ValidFrom.Month, transponderItem.ValidFrom.Year - 2000, transponderItem.ValidFrom.Hour, transponderItem.ValidFrom.Minute, transponderItem.ValidTo.Day, transponderItem.ValidTo.Month, transponderItem.ValidTo.Year - 2000, transponderItem.ValidTo.Hour, transponderItem.ValidTo.Minute, lockPlan2.TimeZone, CType(transponderItem.TransponderAccessMode, Byte), lockPlan2.SPS3)
                            End If
                            ' Result 1 counts a written entry, while 0 (buffer overflow) and 2
                            ' (denied) abort. Any other value is passed over without counting.
                            Select Case AUTHENTICITY_ERROR
                                Case 0
                                    AppendText(Translate("obgBufferOverflow") & " - ID=" & sortID(i) & vbNewLine)
                                    AppendText(Translate("txtBadConnection") & vbNewLine)
                                    GoTo FILEERROR
                                Case 1
                                    ECNT = ECNT + 1

                                Case 2
                                    AppendText(Translate("obgDeniedByEls") & " - ID=" & sortID(i) & vbNewLine)
                                    AppendText(Translate("txtBadConnection") & vbNewLine)
                                    GoTo FILEERROR
                            End Select
                        End If
                    End If
                    ' Progress and the go check run on every 40th entry, starting with the first;
                    ' for example, entry 120 of 300 shows 0.4.
                    If i Mod 40 = 0 Then
                        StatusBar(CType(i / DBCandidate, Single))

                        DoEvents()
                        If go = 0 Then GoTo FILEERROR
                    End If
                Next
                ' The final flush is judged like each add: 1 reports the written count, while 2
                ' and 0 abort. Any other value continues without a message.
                AUTHENTICITY_ERROR = PROTECTOR_flushAuthorisations()

                If AUTHENTICITY_ERROR = 1 Then
                    AppendText(Translate("obgOK") & "." & vbNewLine)
                    AppendText(ECNT & " " & Translate("obgTranspondersWritten") & vbNewLine)
                    PDA_log(String.Format("OBG: wrote transponder rights to {0} [0059]", deviceName))
                End If
                If AUTHENTICITY_ERROR = 2 Then
                    AppendText(Translate("obgDeniedByEls") & vbNewLine)
                    PDA_log(String.Format("OBG: writing transponders: denied by {0} [0060]", deviceName))
                    AppendText(Translate("txtBadConnection") & vbNewLine)
                    GoTo FILEERROR
                End If

                If AUTHENTICITY_ERROR = 0 Then
                    AppendText(Translate("obgBufferOverflow") & vbNewLine)
                    PDA_log(String.Format("OBG: writing transponders: connection problem to {0} [0061]", deviceName))
                    AppendText(Translate("txtBadConnection") & vbNewLine)
                    GoTo FILEERROR
                End If
            End If

            DoEvents()
            If go = 0 Then GoTo FILEERROR
            ' Each event block is read into a 100-character buffer prefilled with dllChr(0), and
            ' the first 100 characters are stored per block.
            Dim EVENT_STRING As String = New String(dllChr(0), 100)
            If READ_EVENTS = True Then
                Dim i As Integer
                Dim eventResult As Byte
                AppendText(Translate("obgReadingEvents") & " ")
                ' Up to 200 blocks are read. Result 1 is a read error and aborts. Every other
                ' result stores the block with its number and result, and result 0 ends the loop
                ' after its block is stored.
                For i = 0 To 199
                    eventResult = PROTECTOR_getEventsBlockwise(EVENT_STRING, i)
                    If eventResult = 1 Then
                        AppendText(vbNewLine & Translate("obgErrReadingEvent") & " " & i & vbNewLine)
                        PDA_log(String.Format("OBG: error reading block " & i & " of {0} [0162]", deviceName))
                        AppendText(Translate("txtBadConnection") & vbNewLine)
                        DeviceEventDBConnector.SaveEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, 0, 0))
                        GoTo FILEERROR
                    Else
                        DeviceEventDBConnector.SaveProtectorEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER, CType(i, Short), Mid(EVENT_STRING, 1, 100), eventResult))
                    End If

                    If eventResult = 0 Then
                        Exit For
                    End If

                    ' Progress and the go check run on every tenth block; for example, block 100
                    ' gives 0.5.
                    If i Mod 10 = 0 Then
                        StatusBar(CType(i * 0.005, Single))
                        DoEvents()
                        If go = 0 Then
                            DeviceEventDBConnector.SaveProtectorEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, 0, 0))
                            GoTo FILEERROR
                        End If
                    End If
                Next
                AppendText(Translate("obgOK") & vbNewLine)
                PDA_log(String.Format("OBG: finished reading events of {0} [0063]", deviceName))
                ' On each way out of the event loop, a DeviceEvents built from five zeros goes to
                ' the connector. SaveEvent gets it after a read error, and SaveProtectorEvent gets
                ' it after a stop and after the last block.
                DeviceEventDBConnector.SaveProtectorEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, 0, 0))
            End If

            DoEvents()
            If go = 0 Then GoTo FILEERROR

            If PROGRAM_TRANSPONDERS = True Then

                ' The blacklist is written only in system mode 2 and never for device type &H40.
                ' The old list is deleted first; with SPSZero no blocks follow, which is shown as
                ' (0).
                If SPS AndAlso Not SPSNotSupported Then
                    AppendText(Translate("txt_ProgBlackList") & " ")
                    If PROTECTOR_delBlackList() <> 1 Then
                        AppendText(Translate("txtBadConnection") & vbNewLine)
                        PDA_log("OBG: error deleting BlackList")
                        DeviceEventDBConnector.SaveEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, 0, 0))
                        GoTo FILEERROR
                    End If
                    If SPSZero Then
                        AppendText("(0) " & Translate("obgOK") & vbNewLine)
                    Else
                        Dim i As Integer
                        ' Otherwise 100 blocks are written by index, with progress on every tenth
                        ' block (block 50 gives 0.5). The count from PROTECTOR_getBlackList is
                        ' shown at the end.
                        For i = 0 To 99
                            If PROTECTOR_writeBlackList(i) <> 1 Then
                                PDA_log(String.Format("OBG: error writing BL block " & i & " of {0} [0199]", deviceName))
                                AppendText(Translate("txtBadConnection") & vbNewLine)
                                DeviceEventDBConnector.SaveEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, 0, 0))
                                GoTo FILEERROR
                            End If
                            If i Mod 10 = 0 Then
                                StatusBar(CType(i * 0.01, Single))
                                DoEvents()
                                If go = 0 Then
                                    DeviceEventDBConnector.SaveProtectorEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, 0, 0))
                                    GoTo FILEERROR
                                End If
                            End If
                        Next
                        AppendText("(" & PROTECTOR_getBlackList() & ") " & Translate("obgOK") & vbNewLine)
                    End If
                End If
            End If
            DoEvents()

            ' A changed low-power mode or a newly written depassivation block ends the session
            ' with a soft reset. Otherwise disconnect is tried up to three times, and the last
            ' result is not checked.
            If lowPowerModeChanged Or timeBatAchieved Then
                PROTECTOR_SoftReset()
            Else
                If PROTECTOR_disconnect() <> 1 Then
                    If PROTECTOR_disconnect() <> 1 Then
                        PROTECTOR_disconnect()
                    End If
                End If
            End If

            ' The to-do entry of this device in state PCWROTEDATA is removed once the session gets
            ' this far, whatever the disconnect returned.
            ToDoElementDBConnector.Delete(DF, ToDoElementState.PCWROTEDATA)

            ' With any battery warning the icon blinks five times at 300 ms per phase, about three
            ' seconds in all, before a critical message shows the warning level.
            If WARNING_LEVEL > 0 Then
                For i As Integer = 1 To 5
                    Sleep(300)
                    picBatterie.Visible = False
                    DoEvents()
                    Sleep(300)
                    picBatterie.Visible = True
                    DoEvents()
                Next
                MsgBox1(Translate("txt_Protector") & " " & Translate("txtBatteryWarning") & ": " &
                        WARNING_LEVEL, MsgBoxStyle.Critical, "")
            End If

            ' Reaching this point means every enabled step succeeded.
            Return True
        End If
FILEERROR:
        Return False
    End Function
End Class
