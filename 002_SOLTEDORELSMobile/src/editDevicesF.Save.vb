' Writes the device editor's form values back to storage when Save is clicked, and adds two menu
' handlers that select or deselect every entry of the access list. The save handler loads the
' device by editDeviceID and branches on its type byte to decide which combo boxes, reader fields
' and extended-data records apply. Next it updates the device's SPS parameters and writes them
' back. It then creates lock-plan entries for each transponder in the access and no-access lists
' and warns when the access list may be too large for the device. The shared database save runs
' last, behind the splash form.
#Region "Imports"

Imports SOLTEDOR.ELS.Mobile.Connectors
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Math
#End Region

Partial Friend Class editDevicesF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Everything between the device load and its matching End If runs only when the device record
    ''' exists. The splash, DB_Save, the dataSaved flag and disabling the Save button run in every
    ''' case, even when no device was found.
    ''' </summary>
    Private Sub BUT_Save_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles BUT_Save.Click
        ' SAVE device

        Dim bit, bsaSpecialFunction As Byte
        Dim ii As Integer
        Dim iAccess As Integer
        Dim transNo As Integer
        Dim iAccessPre As Integer
        Dim iNoAccessPre As Integer
        Dim dev As SOLTEDOR.ELS.Mobile.Objects.Device
        Dim devExtData As SOLTEDOR.ELS.Mobile.Objects.DeviceExtendedData
        Dim dummyStr As String
        Dim eepromSize As Byte
        Dim SPSno, SPStzN, SPStzH, SPStzM, SPStzSPS, SPStzOff As Byte
        Dim SPStmp1, SPStmp2, SPStmp3, SPStmp4, SPStmp5, SPStmp6, SPStmp7, SPStmp8, SPStmp9, SPStmp10 As Byte
        Dim SPStime As Integer
        Dim devExtDataTemp As SOLTEDOR.ELS.Mobile.Objects.DeviceExtendedDataExtensions
        Dim bitH As Byte
        Dim check_DBmode_exceed As Boolean

        SavedInThisSession = True ' for closing form
        iAccess = 0
        iAccessPre = 0
        iNoAccessPre = 0
        ' MousePointer 11 is the VB6 hourglass. It goes back to 0 once the lock plans are written
        ' and is set to the hourglass again for the final database save.
        MousePointer = 11

        ' A Nothing result skips every device-specific step: no description, SPS or lock-plan
        ' changes are made.
        dev = DeviceDBConnector.Load(editDeviceID)
        If dev IsNot Nothing Then
            ' start with the stuff they all have in common: description: 
            dummyStr = RTrim(TXT_Description.Text)
            dev.Description = dummyStr

            Select Case dev.DeviceType
                ' For these two types each combo's item data for the selected entry is stored
                ' directly into the matching dev.Info byte.
                Case &H21, &H22 ' 0x21/0x22:
                    ' now ELSP specific:
                    bit = CInt2Byte(GetItemData(CMB_CouplingTime, CMB_CouplingTime.SelectedIndex))
                    dev.Info.CouplingTime = bit
                    bit = CInt2Byte(GetItemData(CMB_FreeOpenTZ, CMB_FreeOpenTZ.SelectedIndex))
                    dev.Info.FreeDoorTZ = bit
                    bsaSpecialFunction = CInt2Byte(GetItemData(cbSpecialFunction, cbSpecialFunction.SelectedIndex))
                    dev.Info.SpecialFunction = bsaSpecialFunction
                    bit = CInt2Byte(GetItemData(CMB_OverrideTZ1, CMB_OverrideTZ1.SelectedIndex))
                    dev.Info.OverrideTZ0 = bit
                    bit = CInt2Byte(GetItemData(CMB_OverrideTZ2, CMB_OverrideTZ2.SelectedIndex))
                    dev.Info.OverrideTZ1 = bit
                    ' The battery-save checkbox maps Unchecked to 0 and Checked to 2. An
                    ' Indeterminate state matches neither case and leaves BatteryLevel as loaded.
                    Select Case chkBattSaveMode.CheckState
                        Case CheckState.Unchecked
                            dev.Info.BatteryLevel = 0 '00
                        Case CheckState.Checked
                            dev.Info.BatteryLevel = 2 '10
                    End Select
                    ' The office time zone is kept in the separate extended-data record. That
                    ' record is loaded and saved on its own here, before the device itself is
                    ' saved.
                    If cbOfficeTZ.Enabled = True Then
                        bit = CInt2Byte(GetItemData(cbOfficeTZ, cbOfficeTZ.SelectedIndex))
                        devExtData = DeviceExtendedDataDBConnector.Load(dev)
                        devExtData.TimeZoneOfficeFeature = bit
                        DeviceExtendedDataDBConnector.Save(devExtData, dev.DeviceType)
                    End If
                    ' DBMode 1 or 2 only sets a flag. After the lock plans are written, this flag
                    ' enables the warning for more than 300 access entries.
                    If dev.Info.DBMode = 1 Or dev.Info.DBMode = 2 Then
                        check_DBmode_exceed = True
                    End If
                Case &H32, &H34, &H36 ' 0x32/0x34/0x36:
                    ' Readers are counted as a chain: Rd2 counts only if Rd1 is filled, and Rd3
                    ' only if Rd2 is filled. For example, Rd1 empty and Rd2 filled gives a count
                    ' of 0.
                    Dim tmpRdrCount As Integer = 0
                    '' ELS external readers: count available readers (valid serial)
                    If Len(TXT_Rd1.Text) > 0 Then
                        tmpRdrCount = tmpRdrCount + 1
                        If Len(TXT_Rd2.Text) > 0 Then
                            tmpRdrCount = tmpRdrCount + 1
                            If Len(TXT_Rd3.Text) > 0 Then
                                tmpRdrCount = tmpRdrCount + 1
                            End If
                        End If
                    End If
                    ' This count comes from non-empty fields and is lowered below when the
                    ' duplicate check rejects a reader.
                    dev.Info.ReaderCount = CByte(tmpRdrCount)
                    ' The reader type is always one below the device type: 0x32 gives 0x31, 0x34
                    ' gives 0x33, 0x36 gives 0x35.
                    Dim rdrType As Byte
                    Select Case dev.DeviceType
                        Case &H32
                            rdrType = &H31
                        Case &H34
                            rdrType = &H33
                        Case &H36
                            rdrType = &H35
                    End Select
                    If Len(TXT_Rd1.Text) > 0 Then
                        dev.Info.Reader1DeviceType = rdrType
                        ' The text box must hold hexadecimal digits. Convert.ToInt32 with base 16
                        ' throws on any other text, and this method does not catch it.
                        dev.Info.Reader1SerialNumber = Convert.ToInt32(TXT_Rd1.Text, 16)
                        If Len(TXT_Rd2.Text) > 0 Then
                            ' Both serials are left-padded with zeros to eight characters before
                            ' comparing, so "AB" and "00AB" both become "000000AB" and count as
                            ' the same reader. On a match the count drops to 1, readers 2 and 3
                            ' are marked 0xFF, and Rd3 is not examined.
                            If Microsoft.VisualBasic.Right("00000000" & TXT_Rd2.Text, 8) = Microsoft.VisualBasic.Right("00000000" & TXT_Rd1.Text, 8) Then
                                MsgBox1(Translate("txtExtReaderBad"), MsgBoxStyle.Exclamation, "[!]")
                                dev.Info.ReaderCount = 1 : dev.Info.Reader2DeviceType = &HFF : dev.Info.Reader3DeviceType = &HFF
                            Else
                                dev.Info.Reader2DeviceType = rdrType
                                dev.Info.Reader2SerialNumber = Convert.ToInt32(TXT_Rd2.Text, 16)
                                If Len(TXT_Rd3.Text) > 0 Then
                                    ' The third serial is compared, with the same padding, against
                                    ' both the second and the first. Either match drops the count
                                    ' to 2 and marks reader 3 as 0xFF.
                                    If Microsoft.VisualBasic.Right("00000000" & TXT_Rd3.Text, 8) = Microsoft.VisualBasic.Right("00000000" & TXT_Rd2.Text, 8) Or Microsoft.VisualBasic.Right("00000000" & TXT_Rd3.Text, 8) = Microsoft.VisualBasic.Right("00000000" & TXT_Rd1.Text, 8) Then
                                        MsgBox1(Translate("txtExtReaderBad"), MsgBoxStyle.Exclamation, "[!]")
                                        dev.Info.ReaderCount = 2 : dev.Info.Reader3DeviceType = &HFF
                                    Else
                                        dev.Info.Reader3DeviceType = rdrType
                                        dev.Info.Reader3SerialNumber = Convert.ToInt32(TXT_Rd3.Text, 16)
                                    End If
                                End If
                            End If
                        End If
                    End If
                ' For this group the buzzer setting lives in a separate extensions record with its
                ' own connector. It is touched only while the checkbox is enabled.
                Case &H26, &H28, &H29, &H2D, &H2E, &H2F _
                    , &H40, &H41, &H47, &H48, &H49, &H4B, &H4D, &H4F, &H53
                    ' ELSC-..., ELSA- and ELSC-AprioriSprint
                    If Me.CB_BuzzerActive.Enabled Then
                        devExtDataTemp = DeviceExtendedDataExtensionsDBConnector.Load(dev)
                        If CB_BuzzerActive.Checked Then
                            devExtDataTemp.BuzzerActive = &H1
                        Else
                            devExtDataTemp.BuzzerActive = &H0
                        End If

                        DeviceExtendedDataExtensionsDBConnector.Save(devExtDataTemp)
                    End If
                    bit = CInt2Byte(GetItemData(CMB_CouplingTime, CMB_CouplingTime.SelectedIndex))
                    dev.Info.CouplingTime = bit
                    bit = CInt2Byte(GetItemData(CMB_FreeOpenTZ, CMB_FreeOpenTZ.SelectedIndex))
                    dev.Info.FreeDoorTZ = bit
                    bsaSpecialFunction = CInt2Byte(GetItemData(cbSpecialFunction, cbSpecialFunction.SelectedIndex))
                    dev.Info.SpecialFunction = bsaSpecialFunction
                    bit = CInt2Byte(GetItemData(CMB_OverrideTZ1, CMB_OverrideTZ1.SelectedIndex))
                    dev.Info.OverrideTZ0 = bit
                    ' For type 0x26 the coupling-time, free-open and special-function combos are
                    ' also copied into the extended-data record. The free-open value is stored as
                    ' Depassivation there. That value can be overwritten further down when
                    ' CMB_DepassivNo is enabled.
                    If dev.DeviceType = &H26 Then ' 0x26 = ELSA
                        devExtData = DeviceExtendedDataDBConnector.Load(dev)
                        devExtData.CoupleTimeDeviceType26 = CInt2Byte(GetItemData(CMB_CouplingTime, CMB_CouplingTime.SelectedIndex))
                        devExtData.Depassivation = CInt2Byte(GetItemData(CMB_FreeOpenTZ, CMB_FreeOpenTZ.SelectedIndex))
                        devExtData.SpecialFunction = CInt2Byte(GetItemData(cbSpecialFunction, cbSpecialFunction.SelectedIndex))
                        DeviceExtendedDataDBConnector.Save(devExtData, dev.DeviceType)
                        If cbOfficeTZ.Enabled = True Then
                            bit = CInt2Byte(GetItemData(cbOfficeTZ, cbOfficeTZ.SelectedIndex))
                            ' For 0x26 the office time zone combo goes into dev.Info.sFctTZ, and
                            ' OverrideTZ2 is not read at all.
                            dev.Info.sFctTZ = bit
                            ' Special functions 1, 3 and 4 also store the second-card wait time.
                            ' If the text is empty or not a number, Integer.Parse throws. The
                            ' message is shown, this value is skipped, and the rest of the save
                            ' continues.
                            Select Case dev.Info.SpecialFunction
                                Case 1, 3, 4
                                    Try
                                        ' get the store time
                                        Dim faTemp As Byte
                                        faTemp = CInt2Byte(Integer.Parse(TextBoxWaitSecondCard.Text))
                                        devExtData = DeviceExtendedDataDBConnector.Load(dev)
                                        devExtData.TimeSecondTransponderShown = faTemp
                                        DeviceExtendedDataDBConnector.Save(devExtData, dev.DeviceType)
                                    Catch ex As Exception
                                        MsgBox1(ex.Message, MsgBoxStyle.Exclamation, "")
                                    End Try
                            End Select
                        End If
                    Else
                        ' Types other than 0x26 store the second override combo as OverrideTZ1 and
                        ' skip the office-zone assignment to sFctTZ.
                        bit = CInt2Byte(GetItemData(CMB_OverrideTZ2, CMB_OverrideTZ2.SelectedIndex))
                        dev.Info.OverrideTZ1 = bit
                        Select Case dev.Info.SpecialFunction
                            Case 1, 3, 4
                                Try
                                    ' get the store time
                                    Dim faTemp As Byte
                                    faTemp = CInt2Byte(Integer.Parse(TextBoxWaitSecondCard.Text))
                                    devExtData = DeviceExtendedDataDBConnector.Load(dev)
                                    devExtData.TimeSecondTransponderShown = faTemp
                                    DeviceExtendedDataDBConnector.Save(devExtData, dev.DeviceType)
                                Catch ex As Exception
                                    MsgBox1(ex.Message, MsgBoxStyle.Exclamation, "")
                                End Try
                        End Select
                    End If
                    Select Case chkBattSaveMode.CheckState
                        Case CheckState.Unchecked
                            dev.Info.BatteryLevel = 0 '00
                        Case CheckState.Checked
                            dev.Info.BatteryLevel = 2 '10
                    End Select
                    ' The record is reloaded after the earlier saves in this branch, so changes
                    ' already written (such as the 0x26 fields) are carried into the saves below.
                    devExtData = DeviceExtendedDataDBConnector.Load(dev)
                    If CMB_DepassivNo.Enabled = True Then
                        ' do anti passback and depassivation only if device is selected
                        bit = CInt2Byte(GetItemData(CMB_DepassivNo, CMB_DepassivNo.SelectedIndex))
                        devExtData.Depassivation = bit
                        DeviceExtendedDataDBConnector.Save(devExtData, dev.DeviceType)
                    End If
                    ' The special function decides where the office time zone combo is stored.
                    ' Function 2 stores it as TimeZonePermanentlyClose together with the two
                    ' anti-passback times. Function 5 stores it only as TimeZonePermanentlyClose.
                    ' Every other function stores it as TimeZoneOfficeFeature.
                    Select Case dev.Info.SpecialFunction
                        Case 2
                            If cbOfficeTZ.Enabled Then
                                bit = CInt2Byte(GetItemData(cbOfficeTZ, cbOfficeTZ.SelectedIndex))
                                devExtData.TimeZonePermanentlyClose = bit

                                ' 1. anti pass back time
                                Dim addrPass As Integer = 0
                                ' The picker time is encoded as a quarter-hour index, hour*4 +
                                ' minute\15. For example, 13:40 gives 52 + 2 = 54, and minutes
                                ' inside a quarter are dropped.
                                addrPass = CInt(DTP_PassBack_Time.Value.Hour * 4 + (DTP_PassBack_Time.Value.Minute \ 15))
                                If addrPass > &HFE Then addrPass = 0
                                devExtData.AntiPassBackTime = CByte(addrPass)
                                ' 2. anti pass back resettime
                                addrPass = 0
                                addrPass = CInt(DTP_PassBack_ResetTime.Value.Hour * 4 + (DTP_PassBack_ResetTime.Value.Minute \ 15))
                                If addrPass > &HFE Then addrPass = 0
                                devExtData.AntiPassBackResetTime = CByte(addrPass)
                                DeviceExtendedDataDBConnector.Save(devExtData, dev.DeviceType)
                            End If
                        Case 5
                            If cbOfficeTZ.Enabled = True Then
                                bit = CInt2Byte(GetItemData(cbOfficeTZ, cbOfficeTZ.SelectedIndex))
                                devExtData.TimeZonePermanentlyClose = bit
                                DeviceExtendedDataDBConnector.Save(devExtData, dev.DeviceType)
                            End If
                        Case Else
                            If cbOfficeTZ.Enabled = True Then
                                bit = CInt2Byte(GetItemData(cbOfficeTZ, cbOfficeTZ.SelectedIndex))
                                devExtData.TimeZoneOfficeFeature = bit
                                DeviceExtendedDataDBConnector.Save(devExtData, dev.DeviceType)
                            End If
                    End Select
                    If dev.Info.DBMode = 1 Or dev.Info.DBMode = 2 Then
                        check_DBmode_exceed = True
                    End If
                    ' save readers for ELSC-, ELSA-AprioriSprints
                    Dim tmpRdrCount As Integer = 0
                    If Len(TXT_Rd1.Text) > 0 Then
                        tmpRdrCount = tmpRdrCount + 1
                        ' The reader type is parsed as hex from the first two characters of the
                        ' label. The label must therefore be at least two characters long and
                        ' start with two hex digits, or Substring or CByte throws.
                        dev.Info.Reader1DeviceType = CByte("&H" & LAB_Rd1.Text.Substring(0, 2))
                        dev.Info.Reader1SerialNumber = Convert.ToInt32(TXT_Rd1.Text, 16)
                    Else
                        ' An empty serial field clears both the type and the serial of that slot
                        ' to 0.
                        dev.Info.Reader1DeviceType = 0
                        dev.Info.Reader1SerialNumber = 0
                    End If
                    If Len(TXT_Rd2.Text) > 0 Then
                        tmpRdrCount = tmpRdrCount + 1
                        dev.Info.Reader2DeviceType = CByte("&H" & LAB_Rd2.Text.Substring(0, 2))
                        dev.Info.Reader2SerialNumber = Convert.ToInt32(TXT_Rd2.Text, 16)
                    Else
                        dev.Info.Reader2DeviceType = 0
                        dev.Info.Reader2SerialNumber = 0
                    End If
                    If Len(TXT_Rd3.Text) > 0 Then
                        tmpRdrCount = tmpRdrCount + 1
                        dev.Info.Reader3DeviceType = CByte("&H" & LAB_Rd3.Text.Substring(0, 2))
                        dev.Info.Reader3SerialNumber = Convert.ToInt32(TXT_Rd3.Text, 16)
                    Else
                        dev.Info.Reader3DeviceType = 0
                        dev.Info.Reader3SerialNumber = 0
                    End If

                    dev.Info.ReaderCount = CByte(tmpRdrCount)

            End Select
            ' The device record is saved only after every branch has finished. The extended-data
            ' records were already saved separately inside the branches.
            DeviceDBConnector.Save(dev)

            ' Mid keeps at most the first 40 characters of the description in the log line.
            PDA_log("DEV-CONF: device gets new name: " & Mid(TXT_Description.Text, 1, 40) & " [0103]")

            ' The EEPROM type is captured here for the capacity warnings after the lock plans are
            ' written.
            eepromSize = dev.Info.EEPROMType

            ' save sps config
            ELS_readSPSconfig(dev.ID, SPSno, SPStzN, SPStzH, SPStzM, SPStzSPS, SPStzOff, SPStmp1, SPStmp2, SPStmp3, SPStmp4, SPStmp5, SPStmp6, SPStmp7, SPStmp8, SPStmp9, SPStmp10)
            ' A 32-character buffer used to receive the string outputs of ELS_getSPSinfo.
            dummyStr = New String(dllChr(0), 32)
            ' For 0x15 and 0x32/0x34/0x36 the SPS number comes from the text box and falls back to
            ' 0 if parsing throws. Other types keep the number read from the stored configuration.
            If dev.DeviceType = &H15 Or dev.DeviceType = &H32 Or dev.DeviceType = &H34 Or dev.DeviceType = &H36 Then
                ' 0x32/0x34/0x36 = ELS-ST/CL/DIN
                SPSno = 0
                Try
                    SPSno = valB(TXT_SpsConfigNum.Text)
                Catch ex As Exception
                    MsgBox1(ex.Message, MsgBoxStyle.Exclamation, "")
                End Try
            End If
            ' Reloads SPStzN through SPStzOff for the chosen SPS number. Each of these acts as a
            ' flag: a value above zero means the corresponding time parameter exists.
            ELS_getSPSinfo(SPSno, dummyStr, SPStzN, SPStzH, SPStzM, SPStzSPS, SPStzOff, dummyStr, dummyStr, dummyStr, dummyStr)

            Select Case dev.DeviceType
                Case &H15
                    If SPStzN > 0 Then ' time parameter 1 exists?
                        SPStime = valI(TXT_TimeParameter1.Text)
                        If SPStime < 999 Then
                            SPStime = SPStime * 10
                            ' The value is split into a high and a low byte. For example, input
                            ' 100 becomes 1000 = 0x03E8, giving SPStmp1 = 3 and SPStmp2 = 0xE8.
                            ' Inputs of 999 or more leave both bytes as read.
                            SPStmp1 = CInt2Byte((SPStime And &HFF00) \ &H100)
                            SPStmp2 = CInt2Byte(SPStime)
                            PDA_log("DEV-CONF: setting SPS parameter 1 to " & SPStime & " [0104]")
                        End If
                    End If
                    If SPStzH > 0 Then ' time parameter 2 exists?
                        SPStime = valI(TXT_TimeParameter2.Text)
                        If SPStime < 999 Then
                            SPStime = SPStime * 10
                            SPStmp3 = CInt2Byte((SPStime And &HFF00) \ &H100)
                            SPStmp4 = CInt2Byte(SPStime)
                            PDA_log("DEV-CONF: setting SPS parameter 2 to " & SPStime & " [0105]")
                        End If
                    End If
                    If SPStzM > 0 Then ' time parameter 3 exists?
                        SPStime = valI(TXT_TimeParameter3.Text)
                        If SPStime < 999 Then
                            SPStime = SPStime * 10
                            SPStmp5 = CInt2Byte((SPStime And &HFF00) \ &H100)
                            SPStmp6 = CInt2Byte(SPStime)
                            PDA_log("DEV-CONF: setting SPS parameter 3 to " & SPStime & " [0106]")
                        End If
                    End If
                    If SPStzSPS > 0 Then ' time parameter 4 exists?
                        SPStime = valI(TXT_TimeParameter4.Text)
                        If SPStime < 999 Then
                            SPStime = SPStime * 10
                            SPStmp7 = CInt2Byte((SPStime And &HFF00) \ &H100)
                            SPStmp8 = CInt2Byte(SPStime)
                            PDA_log("DEV-CONF: setting SPS parameter 4 to " & SPStime & " [0107]")
                        End If
                    End If
                    If SPStzOff > 0 Then ' time zone parameter 5 exists?
                        SPStime = valI(TXT_TimeParameter5.Text)
                        ' Parameter 5 is a time-zone number below 33. It is stored in the low
                        ' byte, with the high byte forced to 0.
                        If SPStime < 33 Then
                            SPStmp9 = 0
                            SPStmp10 = CInt2Byte(SPStime)
                            PDA_log("DEV-CONF: setting SPS parameter 5 (timezone) to " & SPStime & " [0108]")
                        End If
                    End If
                ' Unlike type 0x15, these types multiply by 10 only when the flag equals 2. For
                ' example, flag 1 with input 500 stores 500 = 0x01F4 as bytes 1 and 0xF4.
                Case &H32, &H34, &H36
                    If SPStzN > 0 Then ' time parameter 1 exists?
                        SPStime = valI(TXT_TimeParameter1.Text)
                        If SPStime < 999 Then
                            If SPStzN = 2 Then SPStime = SPStime * 10 'Minutenangaben
                            SPStmp1 = CInt2Byte((SPStime And &HFF00) \ &H100)
                            SPStmp2 = CInt2Byte(SPStime)
                            PDA_log("DEV-CONF: setting SPS parameter 1 to " & SPStime & " [0104]")
                        End If
                    End If
                    If SPStzH > 0 Then ' time parameter 2 exists?
                        SPStime = valI(TXT_TimeParameter2.Text)
                        If SPStime < 999 Then
                            If SPStzH = 2 Then SPStime = SPStime * 10 'Minutenangaben
                            SPStmp3 = CInt2Byte((SPStime And &HFF00) \ &H100)
                            SPStmp4 = CInt2Byte(SPStime)
                            PDA_log("DEV-CONF: setting SPS parameter 2 to " & SPStime & " [0105]")
                        End If
                    End If
                    If SPStzM > 0 Then ' time parameter 3 exists?
                        SPStime = valI(TXT_TimeParameter3.Text)
                        If SPStime < 999 Then
                            If SPStzM = 2 Then SPStime = SPStime * 10 'Minutenangaben
                            SPStmp5 = CInt2Byte((SPStime And &HFF00) \ &H100)
                            SPStmp6 = CInt2Byte(SPStime)
                            PDA_log("DEV-CONF: setting SPS parameter 3 to " & SPStime & " [0106]")
                        End If
                    End If
                    If SPStzSPS > 0 Then ' time parameter 4 exists?
                        SPStime = valI(TXT_TimeParameter4.Text)
                        If SPStime < 999 Then
                            If SPStzSPS = 2 Then SPStime = SPStime * 10 'Minutenangaben
                            SPStmp7 = CInt2Byte((SPStime And &HFF00) \ &H100)
                            SPStmp8 = CInt2Byte(SPStime)
                            PDA_log("DEV-CONF: setting SPS parameter 4 to " & SPStime & " [0107]")
                        End If
                    End If
                    If SPStzOff > 0 Then ' time zone parameter 5 exists?
                        SPStime = valI(TXT_TimeParameter5.Text)
                        If SPStime < 33 Then
                            SPStmp9 = 0
                            SPStmp10 = CInt2Byte(SPStime)
                            PDA_log("DEV-CONF: setting SPS parameter 5 (timezone) to " & SPStime & " [0108]")
                        End If
                    End If
            End Select
            ' The configuration is written back for every loaded device, including types that
            ' matched neither case above. Those types keep the values that were read.
            ELS_writeSPSconfig(dev.ID, SPSno, SPStzN, SPStzH, SPStzM, SPStzSPS, SPStzOff, SPStmp1, SPStmp2, SPStmp3, SPStmp4, SPStmp5, SPStmp6, SPStmp7, SPStmp8, SPStmp9, SPStmp10)

            ' change the device's db values access or no access
            For ii = 0 To LST_Access.Items.Count - 1
                transNo = GetItemData(LST_Access, ii)
                Dim transB As SOLTEDOR.ELS.Mobile.Objects.Transponder = TransponderDBConnector.Load(transNo)
                If transB IsNot Nothing Then
                    Dim lp As SOLTEDOR.ELS.Mobile.Objects.LockPlan = SOLTEDOR.ELS.Mobile.Connectors.LockPlanDBConnector.Load(dev.ID, transNo)
                    If lp IsNot Nothing Then
                        ' just to be sure: nothing should exist yet; maybe someone else wrote to the database first?
                        iAccessPre = iAccessPre + 1
                    Else
                        SOLTEDOR.ELS.Mobile.Connectors.LockPlanDBConnector.Save(New SOLTEDOR.ELS.Mobile.Objects.LockPlan(dev.ID, transB.ID, 32, 0, 0, 0))
                        iAccess = iAccess + 1
                    End If
                End If
            Next ii
            ' No-access transponders get an entry with value 0xFF, saved without first checking
            ' for an existing entry. The counter is incremented for each one saved.
            For ii = 0 To LST_NoAccess.Items.Count - 1
                transNo = GetItemData(LST_NoAccess, ii)
                Dim transB As SOLTEDOR.ELS.Mobile.Objects.Transponder = TransponderDBConnector.Load(transNo)
                If transB IsNot Nothing Then
                    SOLTEDOR.ELS.Mobile.Connectors.LockPlanDBConnector.Save(New SOLTEDOR.ELS.Mobile.Objects.LockPlan(dev.ID, transB.ID, &HFF, 0, 0, 0))
                    iNoAccessPre = iNoAccessPre + 1
                End If
            Next ii
            PDA_log("DEV-CONF: " & iAccess & " transponders have been added (access) [0109]")
            PDA_log("DEV-CONF: " & iAccessPre & " transponders stay unchanged (access) [0110]")
            PDA_log("DEV-CONF: " & iNoAccessPre & " transponders without locking plan (no access) [0111]")
            ' The warnings below run only after all data has been written. They only inform the
            ' user and never cancel the save.
            MousePointer = 0
            Select Case dev.DeviceType
                Case &H15
                    ' EEPROM type 3 on 0x15 limits the warning to access lists of more than 1000
                    ' entries.
                    If eepromSize = 3 Then
                        If LST_Access.Items.Count > 1000 Then
                            MsgBox1(Translate("txtTooManyElspTransponders"), MsgBoxStyle.Exclamation, "[!]")
                        End If
                    End If
                ' Uses the DBMode flag captured from dev.Info in the first branch.
                Case &H21, &H22
                    If check_DBmode_exceed Then
                        If LST_Access.Items.Count > 300 Then
                            MsgBox1(Translate("txt_DBMODE") & ": " & Translate("txt_DBIndexed") & "/" & Translate("txt_DBIntelligent") & vbNewLine & Translate("txtTooManyElsTransponders300"), MsgBoxStyle.Exclamation, "[!]")
                        End If
                    End If
                Case &H32, &H34
                    If eepromSize = 3 Then
                        If LST_Access.Items.Count > 1000 Then
                            MsgBox1(Translate("txtTooManyElspTransponders"), MsgBoxStyle.Exclamation, "[!]")
                        End If
                    End If
                Case &H36
                    ' Type 0x36 takes the database mode from DB_GetDbMode rather than from this
                    ' device's Info.
                    bitH = DB_GetDbMode()
                    If bitH = &H1 OrElse bitH = &H2 Then
                        If LST_Access.Items.Count > 300 Then
                            MsgBox1(Translate("txt_DBMODE") & ": " & Translate("txt_DBIndexed") & "/" & Translate("txt_DBIntelligent") & vbNewLine & Translate("txtTooManyElsTransponders300"), MsgBoxStyle.Exclamation, "[!]")
                        End If
                    End If
                Case &H40
                    ' Type 0x40 warns above 1000 entries no matter what DB mode it has.
                    If LST_Access.Items.Count > 1000 Then
                        MsgBox1(Translate("txtTooManyElsTransponders1000"), MsgBoxStyle.Exclamation, "[!]")
                    End If
                Case &H26, &H28, &H29, &H2D, &H2E, &H2F _
                    , &H41, &H47, &H48, &H49, &H4B, &H4D, &H4F, &H53
                    ' ELSC-..., ELSA- and ELSC-AprioriSprint
                    If check_DBmode_exceed Then
                        If LST_Access.Items.Count > 300 Then
                            MsgBox1(Translate("txt_DBMODE") & ": " & Translate("txt_DBIndexed") & "/" & Translate("txt_DBIntelligent") & vbNewLine & Translate("txtTooManyElsTransponders300"), MsgBoxStyle.Exclamation, "[!]")
                        End If
                    End If
            End Select
        End If
        ' From here on the steps run even when no device was loaded. The splash is shown and
        ' refreshed, and there is a short pause before the blocking DB_Save call.
        MousePointer = 11
        splashF.Show()
        splashF.BringToFront()
        splashF.Refresh()
        Pause(200)
        DB_Save(False, True)
        MousePointer = 0
        ' After the save the data is flagged as saved and the Save button is disabled. show_trd is
        ' called while the splash is still visible.
        dataSaved = True
        BUT_Save.Enabled = False
        show_trd()
        Pause(400)
        splashF.Hide()
    End Sub

    ''' <summary>
    ''' The list is hidden while every entry is selected one by one, so it is not redrawn after each
    ''' item, and shown again afterwards.
    ''' </summary>
    Private Sub MI_AccessList_SelectAll_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MI_AccessList_SelectAll.Click
        Dim ii As Integer
        LST_Access.Visible = False
        For ii = 0 To LST_Access.Items.Count - 1
            LST_Access.SetSelected(ii, True)
        Next ii
        LST_Access.Visible = True
    End Sub

    ''' <summary>
    ''' Mirrors the select-all handler, clearing the selection of every entry while the list is
    ''' hidden.
    ''' </summary>
    Private Sub MI_AccessList_DeselectAll_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MI_AccessList_DeselectAll.Click
        Dim ii As Integer
        LST_Access.Visible = False
        For ii = 0 To LST_Access.Items.Count - 1
            LST_Access.SetSelected(ii, False)
        Next ii
        LST_Access.Visible = True
    End Sub

End Class
