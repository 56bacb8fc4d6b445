' Programs a connected ELS-P or AccessManager device from the local database and reads its events
' back, reporting each stage through AppendText and StatusBar. It first looks up the current
' device and shows its code, service data and firmware. Then, each gated by an ELS_MOBILE flag, it
' writes date and time, time zones, holidays, vacations, external readers and the SPS program,
' transponder authorisations and the blacklist, and reads events into DeviceEventDBConnector.
' Values found early are used later: DB_mode and bconv2cAM set the transponder limits, iAMCVersion
' gates event transmission, and ssps feeds reader programming. Every failure, and a false go after
' DoEvents, jumps to jmp1.
#Region "Imports"

Imports VB = Microsoft.VisualBasic

Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.Objects

#End Region

Partial Public Class OnebuttongoF
    Inherits System.Windows.Forms.Form

#Region "Functions"

    ''' <summary>
    ''' Returns True only when every enabled stage finished, or when the device has no database
    ''' record. It returns False on the first failed device call or when go is false at a check
    ''' point; stages done by then stay on the device.
    ''' </summary>
    Private Function GO_FOR_ELSP() As Boolean

        Dim ii As Integer
        Dim jj As Byte
        Dim kk As Byte
        Dim ll As Byte
        Dim nn As Byte
        Dim oo As Byte
        Dim pp As Byte
        Dim qq As Integer
        Dim iAMCVersion As Byte

        Dim LS_SPS1 As String
        Dim LS_SPS2 As String
        Dim spsNumber As Byte
        Dim tv1Enabled As Byte
        Dim tv2Enabled As Byte
        Dim tv3Enabled As Byte
        Dim tv4Enabled As Byte
        Dim tzEnabled As Byte
        Dim tv1High As Byte
        Dim tv1Low As Byte
        Dim tv2High As Byte
        Dim tv2Low As Byte
        Dim tv3High As Byte
        Dim tv3Low As Byte
        Dim tv4High As Byte
        Dim tv4Low As Byte
        Dim spsReserved As Byte
        Dim tzValue As Byte

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Byte
        Dim dd As Byte
        Dim ee As Byte
        Dim ff As Byte
        Dim hh As Byte

        Dim sztext As String
        Dim sztext2 As String
        Dim RetVal As Byte
        Dim sSerial As String
        Dim eepromType As Byte
        Dim dummyvar2 As Byte
        Dim sslong As String
        Dim DB_mode As Byte
        Dim tmp1 As Integer
        Dim tmp2 As Integer
        Dim bconv2cAM As Boolean
        Dim isAM3 As Boolean
        Dim EVTX As Byte
        Dim lastReader As SByte

#Region "Declaration and initialization of local variables"

        ' success stays False until the end of the method, so every GoTo jmp1 below returns False
        ' except the unknown-device branch, which sets it to True first.
        Dim success As Boolean = False
        Dim device As SOLTEDOR.ELS.Mobile.Objects.Device
        Dim deviceCode As String
        Dim ssps As String


        DB_mode = DLL_DECLARES.DB_GetDbMode
        ' The record found here supplies device.ID for SPS and lock plan lookups, device.Info for
        ' the IDs and reader data, and device.Description for the header.
        device = DeviceDBConnector.Find(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER)


        ' With no stored record nothing is sent to the device, yet the method returns True, so the
        ' caller treats this as a finished run.
        If device Is Nothing Then
            AppendText(ELS_CONSTS_FCTS.AddHdLR(Translation.Translate("obgUnknown")) + vbCrLf)
            AppendText(Translation.Translate("obgNoDataForDevice") + vbCrLf)
            success = True
            GoTo jmp1
        End If


        ' The code is the type and the number, each formatted by FUNCTIONS1.hex0 at widths 2 and
        ' 8, joined by a dot.
        deviceCode = FUNCTIONS1.hex0(CURRENT_DEVICE_TYPE, 2) + "." + FUNCTIONS1.hex0(CURRENT_DEVICE_NUMBER, 8)
        AppendText(ELS_CONSTS_FCTS.AddChr34(deviceCode) + vbCrLf + vbCrLf)
        AppendText(Translation.Translate("Description") + ": ")
        ' Only the first 40 characters of the description are shown, with trailing spaces trimmed
        ' and the text quoted.
        AppendText(ELS_CONSTS_FCTS.AddChr34(RTrim(VB.Mid(device.Description, 1, 40))) + vbCrLf)
        AppendText(vbCrLf)

#End Region

        ' Only device type 54 needs its IDs and database mode set before any other transfer; for
        ' other types this block is skipped.
        If CURRENT_DEVICE_TYPE = 54 Then
            tmp1 = device.Info.DeviceID
            tmp2 = device.Info.AreaID
            ' isAM3 is True only for this exact pair of stored IDs. It forces the mode-0 branch
            ' below and, later, skips the blacklist block writes.
            isAM3 = tmp1 = &HFFFF42 And tmp2 = &HFFFF
            ' In this branch the device gets the fixed IDs &HFFFFFF and &HFFFF and database mode
            ' 0, and bconv2cAM stays False, so the 300-transponder limit later does not apply.
            If DB_mode = 0 OrElse isAM3 = True Then
                tmp1 = &HFFFFFF
                tmp2 = &HFFFF
                If (DLL_DECLARES.AM3_setIDs(tmp1, tmp2) = 0) Then
                    AppendText(vbCrLf & Translation.Translate("txtBadConnection") & vbCrLf)
                    GoTo jmp1
                Else
                    AppendText(Translation.Translate("txt_DBMODE") + ": " + Translation.Translate("txt_DBConv") + "... ")
                    If (DLL_DECLARES.AM3_SetDbMode(0) = 0) Then
                        AppendText(vbCrLf & Translation.Translate("txtBadConnection") & vbCrLf)
                        GoTo jmp1
                    End If
                End If
            Else
                ' Here the stored DeviceID and AreaID are sent unchanged, and the device is then
                ' switched to the local DB_mode (1 or 2).
                If (DLL_DECLARES.AM3_setIDs(tmp1, tmp2) = 0) Then
                    AppendText(vbCrLf & Translation.Translate("txtBadConnection") & vbCrLf)
                    GoTo jmp1
                End If
                If (DB_mode = 1) Then
                    AppendText(Translation.Translate("txt_DBMODE") + ": " + Translation.Translate("txt_DBIndexed") + "... ")
                ElseIf (DB_mode = 2) Then
                    AppendText(Translation.Translate("txt_DBMODE") + ": " + Translation.Translate("txt_DBIntelligent") + "... ")
                End If
                If (DLL_DECLARES.AM3_SetDbMode(DB_mode) = 0) Then
                    AppendText(vbCrLf & Translation.Translate("txtBadConnection") & vbCrLf)
                    GoTo jmp1
                End If
                ' bconv2cAM marks that the device was put into mode 1 or 2; the transponder stage
                ' uses it to apply the 300-transponder limit.
                bconv2cAM = True
            End If

            ' OK is printed only after both the ID call and the mode call returned a nonzero
            ' result.
            AppendText(Translation.Translate("obgOK") + vbCrLf)
        End If
        ' The buffer is 32 characters of dllChr(0) that the DLL call fills; a return of 1 means
        ' the read worked, anything else aborts.
        sSerial = New String(DLL_DECLARES.dllChr(0), 32)
        'Dev Serial Number
        RetVal = DLL_DECLARES.ELS_P_PDAgetDeviceServicedata(sSerial)

        If RetVal = 1 Then

            ' The text is shown only when its first character code is below 255, and at most 31
            ' characters are printed after trimming.
            If AscW(VB.Mid(sSerial, 1, 1)) < 255 Then
                AppendText(Translation.Translate("txtSPS") + ": ")
                AppendText(ELS_CONSTS_FCTS.AddChr34(RTrim(VB.Mid(sSerial, 1, 31))) + vbCrLf)
            End If

        Else
            AppendText(vbCrLf & Translation.Translate("txtBadConnection") & vbCrLf)

            GoTo jmp1
        End If


        ' For type 54, ssps is the first 15 characters of device.Info, read later as three
        ' 5-character reader records. For other types it is 16 characters from position 2, and its
        ' first character gives the reader count.
        If CURRENT_DEVICE_TYPE = 54 Then
            ssps = VB.Mid(device.Info.ToString, 1, 15)
        Else
            ssps = VB.Mid(device.Info.ToString, 2, 16)
        End If
        ' dd, ee, ff and iAMCVersion are filled by this call; iAMCVersion is read again at the
        ' event transmission stage, while dd, ee and ff are reused as counters later.
        RetVal = DLL_DECLARES.ELS_P_PDAgetDeviceFirmware(dd, ee, ff, iAMCVersion)
        If RetVal = 0 Then
            AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
            GoTo jmp1
        End If

        ' The version is shown as its first and last hex digits around a dot, so iAMCVersion =
        ' &H34 gives "3.4", followed by dd, ee and "20" plus ff, each passed through hex0 at width
        ' 2.
        sztext2 = VB.Mid(Hex(iAMCVersion), 1, 1) + "." + VB.Right(Hex(iAMCVersion), 1) + " - " + FUNCTIONS1.hex0(dd, 2) + "." + FUNCTIONS1.hex0(ee, 2) + ".20" + FUNCTIONS1.hex0(ff, 2)


        AppendText(Translation.Translate("txtFirmware") + ": " + ELS_CONSTS_FCTS.AddChr34(sztext2) + vbCrLf)

        ' Each stage ends with this pattern: DoEvents processes pending form messages, then a
        ' false go ends the method with False.
        Application.DoEvents()
        If Not go Then GoTo jmp1


        ' eepromType is read only for non-54 types, because only the 1000-transponder limit below
        ' uses it.
        If CURRENT_DEVICE_TYPE <> 54 Then
            eepromType = DLL_DECLARES.ELS_P_PDAgetEEPROMtype()
            If CURRENT_DEVICE_TYPE = 21 Then 'ELS-P normal
                AppendText("ELS-P normal (1000/3000)" + vbCrLf)
            ElseIf CURRENT_DEVICE_TYPE = 50 Then  'AM V1
                AppendText("AccessManager V1 (1000/3000)" + vbCrLf)
            ElseIf CURRENT_DEVICE_TYPE = 52 Then  'AM V2
                AppendText("AccessManager V2 (1000/3000)" + vbCrLf)
            ElseIf CURRENT_DEVICE_TYPE = 54 Then  'AM V3
                AppendText("AccessManager V3 (3000/3000)" + vbCrLf)
            End If
        End If

        AppendText(vbCrLf)

        Application.DoEvents()
        If Not go Then GoTo jmp1


        '*************** WRITE TIME AND DATE ********************
        If ELS_MOBILE.PROGRAM_TIMEANDDATE = True Then
            ' The eight system date and time parts go into byte variables and are passed to the
            ' device in a different order. The same variables are reused as counters later, so
            ' their values do not carry past this block.
            DLL_DECLARES.PDA_getSystemDateTime(pp, ff, ee, jj, hh, nn, ll, oo)
            RetVal = DLL_DECLARES.ELS_P_PDAsetDateAndTime(ff, ee, jj, hh, pp, nn, ll, oo)
            If RetVal = 1 Then
                ' The report shows ff, ee and hh as a date with "20" before hh, and nn, ll, oo as
                ' the time, each through str0 at width 2.
                AppendText(Translation.Translate("obgSetDate") + ": " + FUNCTIONS1.str0(ff, 2, False) + "." + FUNCTIONS1.str0(ee, 2, False) + ".20" + FUNCTIONS1.str0(hh, 2, False) + vbCrLf)
                AppendText(Translation.Translate("obgSetTime") + ": " + FUNCTIONS1.str0(nn, 2, False) + ":" + FUNCTIONS1.str0(ll, 2, False) + ":" + FUNCTIONS1.str0(oo, 2, False) + vbCrLf)
            Else
                AppendText(Translation.Translate("obgFailedTimDat") + vbCrLf)
                GoTo jmp1
            End If
            DLL_DECLARES.PDA_log("OBG: wrote time and date to ELS-P/AccessManager  [0047]")
        End If

        AppendText(vbCrLf)

        Application.DoEvents()
        If Not go Then GoTo jmp1


        '*************** WRITE TIMEZONES ********************
        If ELS_MOBILE.PROGRAM_TIMEZONES = True Then
            AppendText(Translation.Translate("txtTimezones") & " ")

            ' Each of the slots 1 to 31 is written. A stored zone is sent as is; a missing one is
            ' parsed from 84 characters of dllChr(&HFF) and sent instead, so no slot keeps old
            ' device data.
            For dd = 1 To 31
                Dim _tz As DeviceTimeZone = DeviceTimeZoneDBConnector.Load(dd)
                If (_tz IsNot Nothing) Then
                    If CURRENT_DEVICE_TYPE = 54 Then
                        If (DLL_DECLARES.AM3_PDAwriteTimezone(dd, _tz.ToString) <> 1) Then
                            AppendText(vbCrLf + Translation.Translate("obgFailed") + " " + Translation.Translate("txtTimezone") + " " + CStr(dd) + vbCrLf)
                            GoTo jmp1
                        End If

                    Else
                        If (DLL_DECLARES.ELS_P_PDAwriteTimezone(dd, _tz.ToString) <> 1) Then
                            AppendText(vbCrLf + Translation.Translate("obgFailed") + " " + Translation.Translate("txtTimezone") + " " + CStr(dd) + vbCrLf)
                            GoTo jmp1
                        End If
                    End If
                    ' Continue For skips the progress update and the go check below, so those run
                    ' only after slots that had no stored zone.
                    Continue For
                Else
                    _tz = New DeviceTimeZone(dd)
                    _tz.Parse(New String(DLL_DECLARES.dllChr(&HFF), 84))
                    If CURRENT_DEVICE_TYPE = 54 Then
                        If (DLL_DECLARES.AM3_PDAwriteTimezone(dd, _tz.ToString) <> 1) Then
                            AppendText(vbCrLf + Translation.Translate("obgFailed") + " " + Translation.Translate("txtTimezone") + " " + CStr(dd) + vbCrLf)
                            GoTo jmp1
                        End If
                    ElseIf (DLL_DECLARES.ELS_P_PDAwriteTimezone(dd, _tz.ToString) <> 1) Then
                        AppendText(vbCrLf + Translation.Translate("obgFailed") + " " + Translation.Translate("txtTimezone") + " " + CStr(dd) + vbCrLf)
                        GoTo jmp1
                    End If
                End If
                ' Progress moves at slots 5, 10, 15, 20, 25 and 30, for example 10 / 31 is about
                ' 0.32.
                If dd Mod 5 = 0 Then
                    Me.StatusBar(dd / 31)
                End If

                Application.DoEvents()
                If Not go Then GoTo jmp1
            Next dd
            AppendText(" " + Translation.Translate("obgSuccess") + vbCrLf)
            DLL_DECLARES.PDA_log("OBG: wrote timzones to ELS-P/AccessManager [0048]")

        End If

        Application.DoEvents()
        If Not go Then GoTo jmp1


        '*************** WRITE HOLIDAYS ********************
        If ELS_MOBILE.PROGRAM_HOLIDAYS = True Then
            AppendText(Translation.Translate("txtHolidays") & " ")

            ' The list is cleared, then stored holidays 0 to 31 (32 slots) are added one by one.
            ' Only the later write call's result is checked, so missing IDs are skipped without an
            ' error.
            DLL_DECLARES.ELS_P_clearHolidays()
            For ll = 0 To 31
                Dim _holiday As Holiday = HolidayDBConnector.Load(ll)
                If (_holiday IsNot Nothing) Then
                    ' Each date is passed as separate Day, Month, Century and Year values of the
                    ' stored holiday.
                    DLL_DECLARES.ELS_P_setHoliday(_holiday.ID, _holiday.Day.Day, _holiday.Day.Month, _holiday.Day.Century, _holiday.Day.Year)
                End If
            Next ll

            ' Type 54 uses the AM3 write call; all other types use the ELS-P call, and both must
            ' return 1.
            If CURRENT_DEVICE_TYPE = 54 Then
                If (DLL_DECLARES.AM3_PDAwriteHolidays() <> 1) Then
                    AppendText(vbCrLf + Translation.Translate("obgFailed") + " " + Translation.Translate("txtHolidays") + vbCrLf)
                    GoTo jmp1
                Else
                    AppendText(Translation.Translate("obgSuccess") + vbCrLf)
                End If
            Else
                If (DLL_DECLARES.ELS_P_PDAwriteHolidays() <> 1) Then
                    AppendText(vbCrLf + Translation.Translate("obgFailed") + " " + Translation.Translate("txtHolidays") + vbCrLf)
                    GoTo jmp1
                Else
                    AppendText(Translation.Translate("obgSuccess") + vbCrLf)
                End If
            End If

            DLL_DECLARES.PDA_log("OBG: wrote holidays to ELS-P/AccessManager [0049]")

        End If

        Application.DoEvents()
        If Not go Then GoTo jmp1

        '*************** WRITE VACATIONS ********************
        If ELS_MOBILE.PROGRAM_VACATIONS = True Then
            AppendText(Translation.Translate("txtVacations") & " ")

            DLL_DECLARES.ELS_P_clearVacation()
            ' Stored vacations 0 to 14 (15 slots) are added after the clear; each needs start and
            ' end dates split into day, month, century and year.
            For hh = 0 To 14
                Dim _vacation As Vacation = VacationDBConnector.Load(hh)
                If (_vacation IsNot Nothing) Then
                    DLL_DECLARES.ELS_P_setVacation(_vacation.ID, _vacation.StartDay.Day, _vacation.StartDay.Month, _vacation.StartDay.Century, _vacation.StartDay.Year, _vacation.EndDay.Day, _vacation.EndDay.Month, _vacation.EndDay.Century, _vacation.EndDay.Year)
                End If
            Next hh

            If CURRENT_DEVICE_TYPE = 54 Then
                RetVal = DLL_DECLARES.AM3_PDAwriteVacation()
            Else
                RetVal = DLL_DECLARES.ELS_P_PDAwriteVacation()
            End If
            ' One RetVal check covers both write calls, since the branch above only chooses which
            ' call fills it.
            If (RetVal <> 1) Then
                AppendText(vbCrLf + Translation.Translate("obgFailed") + " " + Translation.Translate("txtVacations") + vbCrLf)
                GoTo jmp1
            End If
            AppendText(" " + Translation.Translate("obgSuccess") + vbCrLf + vbCrLf)
            DLL_DECLARES.PDA_log("OBG: wrote vacations to ELS-P/AccessManager [0050]")

        End If

        Application.DoEvents()
        If Not go Then GoTo jmp1

        '*************** WRITE EXTERNAL READERS ********************

        If ELS_MOBILE.PROGRAM_SPS = True Then
            ' For the six listed device types the whole reader and SPS stage, including the soft
            ' reset, is skipped and only a blank line is printed.
            If Not (CURRENT_DEVICE_TYPE = 36 Or CURRENT_DEVICE_TYPE = 37 Or CURRENT_DEVICE_TYPE = 38 Or CURRENT_DEVICE_TYPE = 45 Or _
                    CURRENT_DEVICE_TYPE = 46 Or CURRENT_DEVICE_TYPE = 47) Then
                ' External readers are set only for types 50, 52 and 54; type 21 goes straight to
                ' the SPS configuration.
                If (CURRENT_DEVICE_TYPE = 50 Or CURRENT_DEVICE_TYPE = 52 Or CURRENT_DEVICE_TYPE = 54) Then

                    DLL_DECLARES.PDA_log("OBG: Deleting the external readers")
                    ' Readers 1 to 3 are first set to five dllChr(255) characters, so any reader
                    ' not given a record below stays cleared.
                    For kk = 1 To 3
                        If (DLL_DECLARES.AM_setReader(kk, New String(DLL_DECLARES.dllChr(255), 5)) <> 1) Then
                            AppendText(Translation.Translate("obgErrorSpsFile") & vbCrLf)
                            GoTo jmp1
                        End If
                    Next kk

                    DLL_DECLARES.PDA_log("OBG: Programming external readers")
                    If CURRENT_DEVICE_TYPE = 54 Then
                        ' The padding of 255 dllChr(&HF) characters makes sure the three
                        ' 5-character slices below always exist, even when device.Info is shorter.
                        ssps = ssps & New String(DLL_DECLARES.dllChr(&HF), 255)

                        For kk = 0 To 2
                            ' Slices start at positions 1, 6 and 11 of ssps for readers 1, 2 and
                            ' 3.
                            If (DLL_DECLARES.AM_setReader(kk + 1, VB.Mid(ssps, kk * 5 + 1, 5)) <> 1) Then
                                AppendText(Translation.Translate("obgErrorSpsFile") & vbCrLf)
                                GoTo jmp1
                            End If
                        Next
                    Else
                        ' The first character holds the reader count; with a count of 2,
                        ' lastReader is 1 and readers 1 and 2 get ssps characters 2 to 6 and 7 to
                        ' 11. A count of 0 gives -1 and no reader is set.
                        lastReader = CSByte(AscW(VB.Mid(ssps, 1, 1)) - 1)
                        If lastReader >= 0 Then
                            For kk = 0 To CByte(lastReader)
                                If (DLL_DECLARES.AM_setReader(kk + 1, VB.Mid(ssps, kk * 5 + 2, 5)) <> 1) Then
                                    AppendText(Translation.Translate("obgErrorSpsFile") & vbCrLf)
                                    GoTo jmp1
                                End If
                            Next kk
                        End If

                    End If
                    DLL_DECLARES.PDA_log("OBG: External readers programmed successfully")
                End If
                ' The code then reads spsNumber and the time variable and time zone values as
                ' filled by this call for device.ID; spsNumber 0 skips the SPS program.
                DLL_DECLARES.ELS_readSPSconfig(device.ID, spsNumber, tv1Enabled, tv2Enabled, tv3Enabled, tv4Enabled, tzEnabled, tv1High, tv1Low, tv2High, tv2Low, tv3High, tv3Low, tv4High, tv4Low, spsReserved, tzValue)

                DLL_DECLARES.PDA_log("OBG: SPS=" + CStr(spsNumber))
                If spsNumber > 0 Then

                    AppendText(Translation.Translate("obgProgSPS") + vbCrLf)

                    LS_SPS1 = New String(DLL_DECLARES.dllChr(0), 33)
                    LS_SPS2 = New String(DLL_DECLARES.dllChr(0), 20)
                    ' dummyvar2 and LS_SPS2 take several outputs that are not used afterwards;
                    ' only the name in LS_SPS1 is shown and sent. A zero return skips this step
                    ' without aborting.
                    If DLL_DECLARES.ELS_getSPSinfo(spsNumber, LS_SPS1, dummyvar2, dummyvar2, dummyvar2, dummyvar2, dummyvar2, LS_SPS2, LS_SPS2, LS_SPS2, LS_SPS2) > 0 Then
                        AppendText("SPS: " & Chr(34) & RTrim(VB.Mid(LS_SPS1, 1, 32)) & Chr(34) + vbCrLf)

                        ' The first 32 characters of the SPS name are stored as the device's
                        ' service data; a failure here aborts the run.
                        If DLL_DECLARES.ELS_P_PDAsetDeviceServicedata(VB.Mid(LS_SPS1, 1, 32)) <> 1 Then
                            AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                            GoTo jmp1
                        End If
                    End If
                    Err.Clear()


                    ' The buffer holds up to 2304 characters; i is the number of program bytes
                    ' read, and j keeps that total for the progress ratio while i counts down.
                    sslong = New String(DLL_DECLARES.dllChr(0), 2304)
                    i = DLL_DECLARES.ELS_readSPS(spsNumber, sslong)

                    j = i
                    If j = 0 Then
                        DLL_DECLARES.PDA_log("OBG: Error reading SPS file " + CStr(spsNumber))
                        AppendText(Translation.Translate("obgErrorSpsFile") + vbCrLf)
                        GoTo jmp1
                    End If
                    DLL_DECLARES.PDA_log("APP: SPS program loaded (" + CStr(j) + ") bytes [0051]")
                    ' A control byte is written at offset 0 before the program. If it fails,
                    ' another byte is tried up to three times and a message box follows the last
                    ' failure, but the run then aborts in every case.
                    If (DLL_DECLARES.ELS_P_PDAwriteSPSdata(0, DLL_DECLARES.dllChr(&H60), 1) <> 1) Then
                        If (DLL_DECLARES.ELS_P_PDAwriteSPSdata(0, DLL_DECLARES.dllChr(&H61), 1) <> 1) Then
                            If (DLL_DECLARES.ELS_P_PDAwriteSPSdata(0, DLL_DECLARES.dllChr(&H61), 1) <> 1) Then
                                If (DLL_DECLARES.ELS_P_PDAwriteSPSdata(0, DLL_DECLARES.dllChr(&H61), 1) <> 1) Then
                                    FUNCTIONS1.MsgBox1(Translation.Translate("txtResetSPSfailed"), MsgBoxStyle.Critical, "[!]")
                                End If
                            End If
                        End If
                        AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                        GoTo jmp1
                    Else

                        ' For type 21 the time values are patched into the program image before it
                        ' is sent; for AccessManager types they are sent as separate constants
                        ' instead.
                        If CURRENT_DEVICE_TYPE = 21 Then 'ELSP normal mode
                            If tv1Enabled > 0 Then

                                ' Characters 14 and 15 are replaced by the low and high byte and
                                ' the rest is kept from position 16, so the image stays i
                                ' characters long; for example i = 300 keeps 13 + 2 + 285
                                ' characters.
                                sslong = VB.Mid(sslong, 1, 13) & DLL_DECLARES.dllChr(tv1Low) & DLL_DECLARES.dllChr(tv1High) & VB.Mid(sslong, 16, i - 15)

                                DLL_DECLARES.PDA_log("SPS: configured time variable 1 [0052]")

                            End If


                            If tv2Enabled > 0 Then

                                sslong = VB.Mid(sslong, 1, 17) & DLL_DECLARES.dllChr(tv2Low) & DLL_DECLARES.dllChr(tv2High) & VB.Mid(sslong, 20, i - 19)

                                DLL_DECLARES.PDA_log("SPS: configured time variable 2 [0053]")

                            End If


                            If tv3Enabled > 0 Then

                                sslong = VB.Mid(sslong, 1, 21) & DLL_DECLARES.dllChr(tv3Low) & DLL_DECLARES.dllChr(tv3High) & VB.Mid(sslong, 24, i - 23)

                                DLL_DECLARES.PDA_log("SPS: configured time variable 3 [0054]")

                            End If

                            If tv4Enabled > 0 Then

                                sslong = VB.Mid(sslong, 1, 25) & DLL_DECLARES.dllChr(tv4Low) & DLL_DECLARES.dllChr(tv4High) & VB.Mid(sslong, 28, i - 27)

                                DLL_DECLARES.PDA_log("SPS: configured time variable 4 [0055]")

                            End If


                            If tzEnabled > 0 Then

                                ' The time zone value replaces the single character at position 6;
                                ' the other patches use positions 18-19, 22-23 and 26-27 in the
                                ' same way.
                                sslong = VB.Mid(sslong, 1, 5) & DLL_DECLARES.dllChr(tzValue) & VB.Mid(sslong, 7, i - 6)

                                DLL_DECLARES.PDA_log("SPS: configured timezone [0056]")

                            End If

                        Else 'AccessManager
                            If tv1Enabled > 0 Then
                                ' Constants 0 to 3 get the time variables as high * 256 + low; for
                                ' example high 1 and low 44 give 300. Constant 4 below gets
                                ' tzValue alone.
                                If (DLL_DECLARES.AM_setConstant(0, tv1High * &H100 + tv1Low) <> 1) Then
                                    AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                                    GoTo jmp1
                                End If
                                DLL_DECLARES.PDA_log("SPS: configured time variable 1 [0052]")

                            End If


                            If tv2Enabled > 0 Then
                                If (DLL_DECLARES.AM_setConstant(1, tv2High * &H100 + tv2Low) <> 1) Then
                                    AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                                    GoTo jmp1
                                End If
                                DLL_DECLARES.PDA_log("SPS: configured time variable 2 [0053]")

                            End If


                            If tv3Enabled > 0 Then
                                If (DLL_DECLARES.AM_setConstant(2, tv3High * &H100 + tv3Low) <> 1) Then
                                    AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                                    GoTo jmp1
                                End If
                                DLL_DECLARES.PDA_log("SPS: configured time variable 3 [0054]")
                            End If

                            If tv4Enabled > 0 Then

                                If (DLL_DECLARES.AM_setConstant(3, tv4High * &H100 + tv4Low) <> 1) Then
                                    AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                                    GoTo jmp1
                                End If

                                DLL_DECLARES.PDA_log("SPS: configured time variable 4 [0055]")

                            End If

                            If tzEnabled > 0 Then
                                If (DLL_DECLARES.AM_setConstant(4, tzValue) <> 1) Then
                                    AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                                    GoTo jmp1
                                End If
                                DLL_DECLARES.PDA_log("SPS: configured timezone [0056]: " + CStr(CInt(tzValue)))

                            End If

                        End If


                        ' The program is sent in chunks of at most 120 bytes at rising offsets k.
                        ' For i = 300 this writes 120 at 0, 120 at 120 and 60 at 240, with
                        ' progress 0.4, 0.8 and 1.
                        k = 0
                        Do While i > 0

                            If i > 120 Then
                                l = 120
                            Else
                                l = i
                            End If

                            If DLL_DECLARES.ELS_P_PDAwriteSPSdata(k, sslong, l) <> 1 Then
                                AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                                GoTo jmp1
                            Else
                                ' The sent chunk is removed from the front of sslong, so the next
                                ' call again starts at character 1.
                                sslong = VB.Mid(sslong, l + 1, i)
                                k = k + l
                                i = i - l
                                Me.StatusBar(1 - (i / j))

                            End If
                        Loop
                        ' After the data, the control byte is written at offset 0 again, with up
                        ' to three tries before the run aborts.
                        If DLL_DECLARES.ELS_P_PDAwriteSPSdata(0, DLL_DECLARES.dllChr(&H61), 1) <> 1 Then
                            If DLL_DECLARES.ELS_P_PDAwriteSPSdata(0, DLL_DECLARES.dllChr(&H61), 1) <> 1 Then
                                If DLL_DECLARES.ELS_P_PDAwriteSPSdata(0, DLL_DECLARES.dllChr(&H61), 1) <> 1 Then
                                    FUNCTIONS1.MsgBox1(Translation.Translate("txtResetSPSfailed"), MsgBoxStyle.Critical, "[!]")
                                    AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                                    GoTo jmp1
                                End If
                            End If
                        End If


                    End If

                End If
                ' AccessManager types are soft-reset after the SPS stage, then the code waits 300
                ' ms and 2000 ms so the device can restart before the next call.
                If (CURRENT_DEVICE_TYPE = 50 Or CURRENT_DEVICE_TYPE = 52 Or CURRENT_DEVICE_TYPE = 54) And ELS_MOBILE.PROGRAM_SPS = True Then
                    AppendText(Translation.Translate("txtSoftReset") + vbCrLf)
                    DLL_DECLARES.AM_softReset()
                    API_DECLARES.Sleep(300)
                    API_DECLARES.Sleep(2000)
                End If
            End If
            AppendText(vbCrLf)
        End If

        Application.DoEvents()
        If Not go Then GoTo jmp1


        ''*************** WRITE EVENTS TRANSMISSION ********************
        If CInt(iAMCVersion) >= &H34 Then
            If (DLL_DECLARES.AM3_ReadEVTXMODE(EVTX) <> 1) Then
                AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                GoTo jmp1
            End If
            sztext2 = Translation.Translate("txt_EVTXMODE") & ": "
            ' Modes 1 and 2 are shown as a level through USINGX.using1I; any other value is
            ' reported as "No".
            Select Case EVTX
                Case 1
                    sztext2 = sztext2 & USINGX.using1I(Translation.Translate("txt_EVTXMODE_Level"), 1)
                Case 2
                    sztext2 = sztext2 & USINGX.using1I(Translation.Translate("txt_EVTXMODE_Level"), 2)
                Case Else
                    sztext2 = sztext2 & Translation.Translate("txtNo")
            End Select
            AppendText(sztext2 + vbCrLf + vbCrLf)

            API_DECLARES.DoEvents()
            If Not go Then GoTo jmp1
        End If

#Region "Write transponders"
        '*************** WRITE TRANSPONDERS ********************
        If ELS_MOBILE.PROGRAM_TRANSPONDERS = True Then

            ' qq counts authorisations the device accepted with result 1; k counts the
            ' transponders gathered for sorting.
            qq = 0
            AppendText(Translation.Translate("obgTrdSearch") + vbCrLf)
            k = 0

            ' Every ID from 0 to 2999 is checked. A stored transponder with a lock plan for this
            ' device is kept, with a sort key of three hex digits of type and eight of UID, for
            ' example type 5 and UID &H1A2B give "00500001A2B".
            For ii = 0 To 2999

                Dim _transponder As Transponder = TransponderDBConnector.Load(ii)
                If _transponder IsNot Nothing Then 'If transponder type is not FF, then is valid
                    Dim _lockplan As LockPlan = LockPlanDBConnector.Load(device.ID, ii)
                    If _lockplan IsNot Nothing Then 'If it has access, apply filters
                        sortTRD(k) = VB.Right("00" + Hex(CByte(_transponder.TransponderType)), 3) + VB.Right("00000000" + Hex(_transponder.TransponderUID), 8)
                        sortID(k) = ii
                        k = k + 1
                    End If
                End If
                ' Progress is shown every 200 IDs, for example 600 / 3000 = 0.2.
                If ii Mod 200 = 0 Then Me.StatusBar(ii / 3000)
            Next ii

            ' Limits before anything is deleted: type 54 in mode 0 allows 3000; modes 1 and 2
            ' allow 300 only when bconv2cAM is set; other types allow 1000 unless eepromType is
            ' 63. Going over the limit ends the run without touching the device's authorisations.
            If CURRENT_DEVICE_TYPE = 54 Then
                Select Case DB_mode
                    Case 0
                        If k > 3000 Then
                            AppendText(Translation.Translate("obgTooManyTransponders3000") & " " & CStr(k))
                            DLL_DECLARES.PDA_log("OBG: too many transponders (" + CStr(k) + ") for this device! [0057]")

                            GoTo jmp1
                        End If
                    Case 1, 2
                        If bconv2cAM And k > 300 Then
                            AppendText(Translation.Translate("obgTooManyTransponders300") & " " & CStr(k))
                            DLL_DECLARES.PDA_log("OBG: too many transponders (" + CStr(k) + ") for this device! [0057]")

                            GoTo jmp1
                        End If
                End Select
            Else
                If Not eepromType = 63 And k > 1000 Then
                    AppendText(Translation.Translate("obgTooManyTransponders1000") & " " & CStr(k))
                    DLL_DECLARES.PDA_log("OBG: too many transponders (" + CStr(k) + ") for this device! [0057]")

                    GoTo jmp1
                End If
            End If

            ' Authorisations are flushed and then all deleted from the device before the list is
            ' rebuilt, once the limits above have passed. An abort after this point leaves the
            ' device without authorisations.
            DLL_DECLARES.ELS_P_PDAflushAuthorisations()
            DLL_DECLARES.ELS_P_PDAdelAllAuthorisations()

            Me.StatusBar(1)

            AppendText(Translation.Translate("obgTrdSort") + " ..." & vbCrLf)

            Application.DoEvents()
            If Not go Then GoTo jmp1


            ' LSort is called over entries 0 to k-1 of the two arrays filled above; the writing
            ' loop then follows sortID in that order.
            LSort(0, k - 1)

            AppendText(Translation.Translate("txtTransponders") & " ")
            Application.DoEvents()
            If Not go Then GoTo jmp1

            For ii = 0 To k - 1

                ' Lock plan and transponder are loaded again by ID, and a missing lock plan skips
                ' the entry.
                Dim _lockplan As LockPlan = LockPlanDBConnector.Load(device.ID, sortID(ii))
                If _lockplan IsNot Nothing Then

                    Dim _transponder As Transponder = TransponderDBConnector.Load(sortID(ii))


                    ' Only transponder types below &HFF are sent; others are passed over without
                    ' counting.
                    If CInt(_transponder.TransponderType) < &HFF Then
                        If CURRENT_DEVICE_TYPE = 50 Or CURRENT_DEVICE_TYPE = 52 Or CURRENT_DEVICE_TYPE = 54 Then
                            ' These changes affect only the loaded objects passed to the device
                            ' below; this method saves neither of them back.
                            _lockplan.SPS1 = 0
                            _lockplan.SPS2 = 0
                            _lockplan.SPS3 = 0
                        Else 'ElSP
                            If _transponder.TransponderEncryptionMode > 0 Then
                                _transponder.TransponderEncryptionMode = Enums.TransponderEncryptionMode.Any
                            End If
                        End If
                        If _transponder.TransponderType = Enums.TransponderType.HITAG1 Then
                            ' HITAG1 transponders send HITAG1ValidationMode in the slot where
                            ' other types send TransponderAccessMode; years are sent minus 2000,
                            ' so 2025 becomes 25.
                            RetVal = DLL_DECLARES.ELS_P_PDAaddAuthorisation(_transponder.TransponderType, _transponder.TransponderUID, _transponder.TransponderEncryptionMode, _transponder.ValidFrom.Day, _transponder.ValidFrom.Month, _transponder.ValidFrom.Year - 2000, _transponder.ValidFrom.Hour, _transponder.ValidFrom.Minute, _transponder.ValidTo.Day, _transponder.ValidTo.Month, _transponder.ValidTo.Year - 2000, _transponder.ValidTo.Hour, _transponder.ValidTo.Minute, _lockplan.TimeZone, _transponder.HITAG1ValidationMode, _lockplan.SPS1, _lockplan.SPS2, _lockplan.SPS3)
                        Else
                            RetVal = DLL_DECLARES.ELS_P_PDAaddAuthorisation(_transponder.TransponderType, _transponder.TransponderUID, _transponder.TransponderEncryptionMode, _transponder.ValidFrom.Day, _transponder.ValidFrom.Month, _transponder.ValidFrom.Year - 2000, _transponder.ValidFrom.Hour, _transponder.ValidFrom.Minute, _transponder.ValidTo.Day, _transponder.ValidTo.Month, _transponder.ValidTo.Year - 2000, _transponder.ValidTo.Hour, _transponder.ValidTo.Minute, _lockplan.TimeZone, _transponder.TransponderAccessMode, _lockplan.SPS1, _lockplan.SPS2, _lockplan.SPS3)
                        End If
                        ' 0 and 2 abort with the transponder ID shown; 1 is counted; any other
                        ' value is neither counted nor treated as an error.
                        Select Case RetVal
                            Case 0
                                AppendText(Translation.Translate("obgBufferOverflow") + " - ID=" + CStr(sortID(ii)) + vbCrLf)
                                AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                                GoTo jmp1
                            Case 1
                                qq = qq + 1
                            Case 2
                                AppendText(Translation.Translate("obgDeniedByEls") + " - ID=" + CStr(sortID(ii)) + vbCrLf)
                                AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                                GoTo jmp1
                        End Select

                    End If
                End If
                ' Every 40 entries the progress is updated and go is checked, for example ii = 80
                ' with k = 200 gives 0.4.
                If ii Mod 40 = 0 Then
                    Me.StatusBar(ii / k)
                    Application.DoEvents()
                    If Not go Then GoTo jmp1
                End If
            Next ii

            ' The final flush decides the outcome: 1 reports the count, 2 and 0 abort, and any
            ' other value falls through to the next stage without a message.
            RetVal = DLL_DECLARES.ELS_P_PDAflushAuthorisations()
            If RetVal = 1 Then
                AppendText(Translation.Translate("obgOK") & "." + vbCrLf)
                AppendText(CStr(qq) + " " + Translation.Translate("obgTranspondersWritten") + vbCrLf)
                DLL_DECLARES.PDA_log("OBG: wrote transponder rights to ELS-P/AccessManager [0059]")
            End If

            If RetVal = 2 Then
                AppendText(Translation.Translate("obgDeniedByEls") + vbCrLf)
                DLL_DECLARES.PDA_log("OBG: writing transponders: denied by ELS-P/AccessManager [0060]")

                AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                GoTo jmp1
            End If

            If RetVal = 0 Then
                AppendText(Translation.Translate("obgBufferOverflow") + vbCrLf)
                DLL_DECLARES.PDA_log("OBG: writing transponders: connection problem to ELS-P/AccessManager [0061]")

                AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                GoTo jmp1
            End If

            Application.DoEvents()
            If Not go Then GoTo jmp1

            'AM V3 black list
            If ((CURRENT_DEVICE_TYPE = 54) AndAlso (DB_mode = 2)) Then
                AppendText(Translation.Translate("txt_ProgBlackList") & " ")
                If (DLL_DECLARES.AM3_PDAdelAllBl() <> 1) Then
                    AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                    DLL_DECLARES.PDA_log("OBG: error deleting BlackList")
                    GoTo jmp1
                End If
                ' With the isAM3 ID pair no blocks are written and a count of 0 is reported.
                If (isAM3 = True) Then
                    AppendText("(0) " & Translation.Translate("obgOK") & vbCrLf)
                Else
                    ' Blocks 0 to 99 are written in turn, with progress i * 0.01 and a go check
                    ' every 10 blocks.
                    For i = 0 To 99
                        If (DLL_DECLARES.AM3_PDAWriteBlBlock(i) <> 1) Then
                            DLL_DECLARES.PDA_log("OBG: error writing BL block " + CStr(i) + " of Contoso Accessmanager [0199]")
                            AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                            GoTo jmp1
                        End If
                        If i Mod 10 = 0 Then
                            Me.StatusBar(i * 0.01)
                            Application.DoEvents()
                            If Not go Then GoTo jmp1
                        End If
                    Next i
                    ' The number shown is whatever DLL_DECLARES.PROTECTOR_getBlackList returns
                    ' after the blocks are written.
                    AppendText("(" + CStr(DLL_DECLARES.PROTECTOR_getBlackList) + ") " & Translation.Translate("obgOK") & vbCrLf)
                End If
            End If

        End If
#End Region

        Application.DoEvents()
        If Not go Then GoTo jmp1


#Region "Read events"
        '*************** READ EVENTS ********************

        sztext = New String(DLL_DECLARES.dllChr(0), 80)

        ' Events are read block by block into the 80-character sztext buffer, starting at block 0.
        If ELS_MOBILE.READ_EVENTS = True Then
            AppendText(vbCrLf)
            AppendText(Translation.Translate("obgReadingEvents") & " ")
            i = 0

read_events_obg:
            ' The return value nn decides the step: 1 is a read error, 0 marks the last block, and
            ' any other value means more blocks follow.
            nn = DLL_DECLARES.ELS_P_PDAgetEvents(i, sztext)

            If nn = 1 Then
                AppendText(vbCrLf + Translation.Translate("obgErrReadingEvent") & " " & CStr(i) & vbCrLf)
                DLL_DECLARES.PDA_log("OBG: error reading block " + CStr(i) + " of ELS-P/AccessManager [0062]")
                AppendText(Translation.Translate("txtBadConnection") + vbCrLf)

                ' The record with all-zero fields is saved on error, on abort and at the end, so
                ' every path that started reading saves it once.
                DeviceEventDBConnector.SaveEvent(New DeviceEvents(0, 0, 0, CStr(0), 0))
                GoTo jmp1
            Else
                ' Each block is saved with device type, device number, block index, its first 80
                ' characters and nn, before nn = 0 is checked, so the last block is saved too.
                DeviceEventDBConnector.SaveEvent(New DeviceEvents(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER, i, VB.Mid(sztext, 1, 80), nn))
            End If

            If nn = 0 Then GoTo read_events_end_obg


            If i Mod 10 = 0 Then
                ' 0.00267 is about 1 / 375, matching blocks 0 to 374, so the bar nears 1 at the
                ' last block.
                Me.StatusBar(i * 0.00267)
                Application.DoEvents()
                If Not go Then
                    DeviceEventDBConnector.SaveEvent(New DeviceEvents(0, 0, 0, CStr(0), 0))
                    GoTo jmp1
                End If
            End If

            i = i + 1
            ' At most 375 blocks are read; after block 374 the loop ends even if the device
            ' reported more.
            If i <= 374 Then GoTo read_events_obg

read_events_end_obg:


            AppendText(Translation.Translate("obgOK") + vbCrLf)
            Application.DoEvents()
            DLL_DECLARES.PDA_log("OBG: finished reading events of ELS-P/AccessManager [0063]")

            ' The all-zero record is saved after the last block as well.
            DeviceEventDBConnector.SaveEvent(New DeviceEvents(0, 0, 0, CStr(0), 0))

        End If
#End Region


        ' The to-do entry in state PCWROTEDATA for this device is removed only when every earlier
        ' stage finished without a jump to jmp1.
        ToDoElementDBConnector.Delete(device, ToDoElementState.PCWROTEDATA)

        success = True

' Single exit for every path; success is True only if it was set at the end or in the
' unknown-device branch.
jmp1:

        Return success

    End Function


#End Region

End Class
