' Reads lock parameters over the SOLTEDOR link, merges them with the configured device data, and
' writes back the blocks that need it, logging readable lines through AppendText. ELS locks use
' one R8 read and an optional Q8 write of a 12-byte block on domcom4. Mifare locks run three
' rounds on domcom5e in a fixed order: P6 then O6, B6 then A6, and N6 then M6. O6 and A6 are sent
' only when the built block differs from the reply, but M6 always is. Each Set_EpromAddr or
' Set_DataAddr call sets up the Send_SoltedorCom call that follows it. The public getters pick
' ELSProtocol or MifareProtocol through GetProtocolForDeviceType and return empty results on
' failure.
Option Strict Off
Option Explicit On

Imports SOLTEDOR.ELS.Mobile.BusinessLogic.Database
Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.Connectors

Partial Public Class OnebuttongoF
    Inherits System.Windows.Forms.Form


#Region "SOLTEDOR ELS"

    ''' <summary>
    ''' Builds a 12-byte ELS parameter block from device.Info and deviceExtendedData and reads the
    ''' current block with R8. It writes with Q8 only if the two hex strings differ. It returns True
    ''' when the read worked and no write was needed or the write worked; otherwise erfolgreich
    ''' keeps its default of False.
    ''' </summary>
    Private Function ProgrammSPSParameters_ELS(
                ByVal device As SOLTEDOR.ELS.Mobile.Objects.Device,
                ByVal deviceExtendedData As SOLTEDOR.ELS.Mobile.Objects.DeviceExtendedData,
                ByVal softResetRequired As Boolean,
                ByVal deviceTyp As String,
                ByVal deviceSNr As String,
                ByVal deviceDesc As String,
                ByVal retinfo As String) As Boolean

        Dim erfolgreich As Boolean
        Dim readVal As Byte
        Dim FreeDoorTZ As Byte
        Dim SpecialFunction As Byte
        Dim OverrideTZ0 As Byte
        Dim OverrideTZ1 As Byte
        Dim LowPowerMode As Byte
        Dim TimeZoneOfficeFeature As Byte
        Dim sendInfo As String

        ' Coupling time is valid from 1 to 30 seconds. Any other value, such as 0 or 45, becomes
        ' 255, is sent as "FF" and is not displayed. The fields below follow the same rule with
        ' upper limits of 31 (free-door TZ), 4 (special function) and 32 (override TZs).
        readVal = device.Info.CouplingTime
        If (readVal >= 1) And (readVal <= 30) Then
            AppendText(Translation.Translate("txt_ClutchOpenTime") & ": " & readVal & " " & Translation.Translate("txtSec") & vbCrLf)
        Else
            readVal = 255
        End If

        Freedoortz = device.Info.FreeDoorTZ
        If Freedoortz <= 31 Then
            AppendText(Translation.Translate("txt_OpenTZ") & ": " & Freedoortz & vbCrLf)
        Else
            Freedoortz = 255
        End If

        SpecialFunction = device.Info.SpecialFunction
        ' Values 0 to 4 are displayed, with 0 shown as "no"; 5 and above become 255.
        If SpecialFunction <= 4 Then
            Dim specialFunctionText As String
            Select Case SpecialFunction
                Case 1
                    specialFunctionText = Translation.Translate("txt_4EyesPrinciple")
                Case 2
                    specialFunctionText = Translation.Translate("txt_AntiPassBack")
                Case 3
                    specialFunctionText = Translation.Translate("txt_OfficeFunction") + " 1"
                Case 4
                    specialFunctionText = Translation.Translate("txt_OfficeFunction") + " 2"
                Case Else
                    specialFunctionText = Translation.Translate("txtNo")
            End Select
            AppendText(Translation.Translate("txt_SpecialFunction") & ": " & specialFunctionText & vbCrLf)
        Else
            SpecialFunction = 255
        End If

        OverrideTZ0 = device.Info.OverrideTZ0
        If OverrideTZ0 <= 32 Then
            AppendText(Translation.Translate("txtPROToverrideTZs") & " <A>: " & OverrideTZ0 & vbCrLf)
        Else
            OverrideTZ0 = 255
        End If

        OverrideTZ1 = device.Info.OverrideTZ1
        If OverrideTZ1 <= 32 Then
            AppendText(Translation.Translate("txtPROToverrideTZs") & " <B>: " & OverrideTZ1 & vbCrLf)
        Else
            OverrideTZ1 = 255
        End If

        LowPowerMode = device.Info.LowPowerMode
        ' The byte written is always 0, whatever device.Info.LowPowerMode holds, so the check
        ' after R8 flags any nonzero low-power byte stored on the device.
        LowPowerMode = 0

        ' Passed through without the range check the other fields get, so the stored byte is sent
        ' as it is.
        TimeZoneOfficeFeature = deviceExtendedData.TimeZoneOfficeFeature

        ' The first argument is the length, as in GetEEPromData's call; 0 sets up the R8 read.
        domcom.domcom4.Set_EpromAddr(0, -1)
        If Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "R8°", -1, retinfo) = False Then
            DisplayDebug("Command: R8 (GetDevicePara) failed.!", True)
            AppendText(Translation.Translate("txtBadConnection") & vbCrLf)
        Else
            ' Mid is 1-based, so position 11 gives hex characters 11-12, the sixth byte. That is
            ' the slot where LowPowerMode sits in sendinfo.
            If FUNCTIONS1.valHexStrB(Mid(retinfo, 9 + 2, 2)) <> LowPowerMode Then
                softResetRequired = True
            End If

            ' Byte 0 is coupling time, byte 1 free-door TZ, byte 2 special function, bytes 3-4
            ' override A and B, byte 5 low power and byte 6 office TZ, followed by F padding from
            ' StringS. For example, coupling 5 with all other fields 0 starts "05000000000000".
            sendinfo = hex0(Readval, 2) + _
                hex0(FreeDoorTZ, 2) + _
                hex0(SpecialFunction, 2)

            sendinfo = sendinfo + _
                hex0(OverrideTZ0, 2) + _
                hex0(OverrideTZ1, 2) + _
                hex0(LowPowerMode, 2) + _
                hex0(TimeZoneOfficeFeature, 2)

            sendinfo = sendinfo + StringS("F", 10)

            ' The whole string is compared, so any difference causes a write. Set_EpromAddr(12,
            ' ...) sizes that write to 12 bytes before Q8 is sent.
            If sendinfo <> retinfo Then
                domcom.domcom4.Set_EpromAddr(12, -1)
                domcom.domcom4.Set_EpromHexBuf(sendinfo)
                If Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "Q8°", -1, retinfo) = False Then
                    DisplayDebug("Command: Q8 (SetDevicePara) failed.!", True)
                    AppendText(Translation.Translate("txtBadConnection") & vbCrLf)
                    ' Exiting here leaves erfolgreich False.
                    Exit Function
                End If
            End If
            erfolgreich = True
        End If

        Return erfolgreich
    End Function

    ''' <summary>
    ''' Schicht die aktuelle Warteschlange im Eingabeereignisstrom zum Prozessor und wartet, 
    ''' bis diese geleert wird, bevor die Steuerung an den aufrufenden Thread.
    ''' </summary>
    Public Sub DoEventsEvent()
        Application.DoEvents()
    End Sub

#End Region

#Region "SOLTEDOR Mifare"

    ''' <summary>
    ''' Runs three read-then-write rounds for Mifare locks: P6/O6 for general parameters, B6/A6 for
    ''' the special-function and time-zone block, and N6/M6 for special times. A failed command
    ''' exits with False and skips the later rounds, but writes already made stay on the device.
    ''' </summary>
    Private Function ProgrammSPSParameters_Mifare(
                ByVal device As SOLTEDOR.ELS.Mobile.Objects.Device,
                ByVal deviceExtendedData As SOLTEDOR.ELS.Mobile.Objects.DeviceExtendedData,
                ByVal softResetRequired As Boolean,
                ByVal deviceTyp As String,
                ByVal deviceSNr As String,
                ByVal deviceDesc As String,
                ByVal retinfo As String) As Boolean

        Dim erfolgreich As Boolean
        Dim readVal As Byte
        Dim Freedoortz As Byte
        Dim overrideTZ0 As Byte
        Dim overrideTZ1 As Byte
        Dim lowPowerMode As Byte
        Dim timeZoneOfficeFeature As Byte

        readVal = device.Info.CouplingTime
        If (readVal >= 1) And (readVal <= 30) Then
            AppendText(Translation.Translate("txt_ClutchOpenTime") & ": " & readVal & " " & Translation.Translate("txtSec") & vbCrLf)
        Else
            readVal = 255
        End If

        Freedoortz = device.Info.FreeDoorTZ
        If Freedoortz <= 31 Then
            AppendText(Translation.Translate("txt_OpenTZ") & ": " & Freedoortz & vbCrLf)
        Else
            Freedoortz = 255
        End If

        overrideTZ0 = device.Info.OverrideTZ0
        If overrideTZ0 <= 32 Then
            AppendText(Translation.Translate("txtPROToverrideTZs") & " <A>: " & overrideTZ0 & vbCrLf)
        Else
            overrideTZ0 = 255
        End If

        overrideTZ1 = device.Info.OverrideTZ1
        If overrideTZ1 <= 32 Then
            ' Override B is range-checked for every type but is not displayed for types "28" and
            ' "48".
            If Not ((deviceTyp = "28") OrElse (deviceTyp = "48")) Then
                AppendText(Translation.Translate("txtPROToverrideTZs") & " <B>: " & overrideTZ1 & vbCrLf)
            End If
        Else
            overrideTZ1 = 255
        End If

        lowPowerMode = device.Info.LowPowerMode
        lowPowerMode = 0

        timeZoneOfficeFeature = deviceExtendedData.TimeZoneOfficeFeature
        ' Time zones are sent one higher here: 1..31 become 2..32, 32 and above (including 255)
        ' become 1, and 0 stays 0. For example, office TZ 5 is sent as "06". The free-door,
        ' permanently-closed and override TZs below use the same mapping.
        If (timeZoneOfficeFeature > 0) And (timeZoneOfficeFeature < 32) Then
            timeZoneOfficeFeature = timeZoneOfficeFeature + 1
        ElseIf (timeZoneOfficeFeature >= 32) Then
            timeZoneOfficeFeature = 1
        Else
            timeZoneOfficeFeature = 0
        End If

        domcom.domcom5e.Set_DataAddr(0, -1)
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "P6", -1, retinfo) = False Then
            DisplayDebug("Command: P6 (GetDevicePara) failed.!", True)
            AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
            Exit Function
        End If
        ' The fifth byte of the P6 reply (1-based characters 9-10) is copied back unchanged into
        ' the O6 block.
        Dim timeZonePermanentlyCloseMifare As String = Mid(retinfo, 9, 2)

        ' Type "26" takes its password from the device's master card, parsing ObjectPWD as hex;
        ' other types use ObjectPassword.
        Dim passwUnit As Integer = device.Info.ObjectPassword
        If (deviceTyp = "26") Then
            passwUnit = FUNCTIONS1.valHexStrI(MasterCard.GetMasterCardForDevice(device).ObjectPWD)
        End If

        ' The 12-byte O6 block holds coupling time in byte 0, zeros in bytes 1-3 and the byte
        ' copied from the device in byte 4. Bytes 5-7 are zero and bytes 8-11 hold the password as
        ' 8 hex digits.
        Dim sendInfo As String = hex0(readVal, 2) + "000000" & timeZonePermanentlyCloseMifare & "000000" + FUNCTIONS1.hex0(passwUnit, 8)
        If deviceTyp = "28" Then
            Dim deviceExtDataExt As DeviceExtendedDataExtensions = DeviceExtendedDataExtensionsDBConnector.Load(device)
            ' Zero-based Substring(10, 2) is the sixth reply byte. Bit 0 cleared means the buzzer
            ' is on and set means off, so a reply byte "03" with the buzzer active becomes "02".
            Dim buzzerActive As Byte = CByte("&H" & retinfo.Substring(10, 2))
            Dim buzzerActiveMask As Integer = 1
            If (deviceExtDataExt.BuzzerActive = 1) Then
                buzzerActive = buzzerActive And (Not buzzerActiveMask)
                AppendText(Translation.Translate("Buzzer active") & ": " & Translation.Translate("Yes") & vbCrLf)
            Else
                buzzerActive = buzzerActive Or buzzerActiveMask
                AppendText(Translation.Translate("Buzzer active") & ": " & Translation.Translate("No") & vbCrLf)
            End If
            ' Puts the buzzer byte into byte 5 (characters 10-11) and keeps the rest of the block.
            sendInfo = sendInfo.Substring(0, 5 * 2) + hex0(buzzerActive, 2) + sendInfo.Substring(6 * 2)
        End If

        If (sendinfo <> retinfo) Then
            domcom.domcom5e.Set_DataAddr(12, -1)
            domcom.domcom5e.set_DataHexBuf(sendinfo)
            If (Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "O6", -1, retinfo) = False) Then
                DisplayDebug("Command: O6 (SetDevicePara) failed.!", True)
                AppendText(Translation.Translate("txtBadConnection") & vbCrLf)
                Exit Function
            End If
        End If
        ' Length 0 sets up the B6 read; its reply supplies the copied bytes used in the block
        ' below.
        domcom.domcom5e.Set_DataAddr(0, -1)
        If (Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "B6", -1, retinfo) = False) Then
            DisplayDebug("Command: B6 (Write Read SF_WP) failed.!", True)
            AppendText(Translation.Translate("txtBadConnection") & vbCrLf)
            Exit Function
        End If

        ' Byte 0 of the A6 block is the free-door TZ mapped as above. A value of 255 from the
        ' earlier range check is sent as "01".
        If ((Freedoortz > 0) And (Freedoortz < 32)) Then
            sendinfo = hex0(Freedoortz + 1, 2)
        ElseIf (Freedoortz >= 32) Then
            sendinfo = "01"
        Else
            sendinfo = "00"
        End If

        Dim timeZonePermanentlyClose As Byte = deviceExtendedData.TimeZonePermanentlyClose
        If ((timeZonePermanentlyClose > 0) And (timeZonePermanentlyClose < 32)) Then
            timeZonePermanentlyClose = timeZonePermanentlyClose + 1
        ElseIf (timeZonePermanentlyClose >= 32) Then
            timeZonePermanentlyClose = 1
        Else
            timeZonePermanentlyClose = 0
        End If
        ' Zero-based characters 4-5 are the third byte of the B6 reply, which is kept as byte 2 of
        ' the new block.
        Dim timeZonePermanentlyCloseMifare_2nd As String = retinfo.Substring(4, 2)

        Dim SpecialFunction As Byte = device.Info.SpecialFunction
        Dim specialFunctionText As String = Translation.Translate("txtNo")

        ' Values 0 to 5 are accepted, so 5 is handled here while the ELS path drops it. Larger
        ' values become 255 and go to Case Else, the same as 0.
        If SpecialFunction > 5 Then
            SpecialFunction = 255
        End If

        ' After byte 0, byte 1 holds the permanently-closed TZ (case 5 only) and byte 2 is the
        ' copied byte. The office TZ goes in byte 3 for function 1, byte 4 for function 2 and byte
        ' 5 for functions 3 and 4. Byte 7 is 01 in every case.
        Select Case SpecialFunction
            Case 1
                sendinfo = sendinfo + "00" + timeZonePermanentlyCloseMifare_2nd + hex0(timeZoneOfficeFeature, 2) + "00000001"
                ' The displayed TZ comes from the raw stored value through ConvertToELSTimeZone,
                ' not from the shifted value that is sent.
                specialFunctionText = Translation.Translate("txt_4EyesPrinciple") & " : " & ConvertToELSTimeZone(deviceExtendedData.TimeZoneOfficeFeature)
            Case 2
                sendinfo = sendinfo + "00" + timeZonePermanentlyCloseMifare_2nd + "00" + hex0(timeZoneOfficeFeature, 2) + "000001"
                specialFunctionText = Translation.Translate("txt_AntiPassBack") & " : " & ConvertToELSTimeZone(deviceExtendedData.TimeZoneOfficeFeature)
            Case 3
                sendinfo = sendinfo + "00" + timeZonePermanentlyCloseMifare_2nd + "0000" + hex0(timeZoneOfficeFeature, 2) + "0001"
                specialFunctionText = Translation.Translate("txt_OfficeFunction") + " 1 : " & ConvertToELSTimeZone(deviceExtendedData.TimeZoneOfficeFeature)
            Case 4
                sendinfo = sendinfo + "00" + timeZonePermanentlyCloseMifare_2nd + "0000" + hex0(timeZoneOfficeFeature, 2) + "0001"
                specialFunctionText = Translation.Translate("txt_OfficeFunction") + " 2 : " & ConvertToELSTimeZone(deviceExtendedData.TimeZoneOfficeFeature)
            Case 5
                sendinfo = sendinfo + hex0(timeZonePermanentlyClose, 2) + timeZonePermanentlyCloseMifare_2nd + "0000000001"
                Dim strDeleteHDLR As String = DelHdLR(Translation.TranslateEventMessageMifare("<Ständig geschlossen>"))
                specialFunctionText = strDeleteHDLR & " : " & ConvertToELSTimeZone(deviceExtendedData.TimeZonePermanentlyClose)
            Case Else
                sendinfo = sendinfo + "00" + timeZonePermanentlyCloseMifare_2nd + "0000000001"
                specialFunctionText = Translation.Translate("txtNo")
        End Select

        AppendText(Translation.Translate("txt_SpecialFunction") & ": " & specialFunctionText & vbCrLf)

        ' Bytes 8 and 9 hold override A and B, mapped like the other TZs.
        If ((overrideTZ0 > 0) And (overrideTZ0 < 32)) Then
            sendinfo = sendinfo + hex0(overrideTZ0 + 1, 2)
        ElseIf (overrideTZ0 >= 32) Then
            sendinfo = sendinfo + "01"
        Else
            sendinfo = sendinfo + "00"
        End If

        If ((overrideTZ1 > 0) And (overrideTZ1 < 32)) Then
            sendinfo = sendinfo + hex0(overrideTZ1 + 1, 2)
        ElseIf (overrideTZ1 >= 32) Then
            sendinfo = sendinfo + "01"
        Else
            sendinfo = sendinfo + "00"
        End If
        ' Bytes 10-11 (zero-based characters 20-23) are copied from the B6 reply, bringing the
        ' block to the 12 bytes set for the A6 write.
        sendinfo = sendinfo + retinfo.Substring(20, 4)

        If sendinfo <> retinfo Then
            domcom.domcom5e.Set_DataAddr(12, -1)
            domcom.domcom5e.set_DataHexBuf(sendinfo)
            If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "A6", -1, retinfo) = False Then
                DisplayDebug("Command: A6 (Write SF_WP) failed.!", True)
                AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                Exit Function
            End If
        End If

        domcom.domcom5e.Set_DataAddr(0, -1)
        ' N6 reads the special-times block. Unlike O6 and A6, the changed block is always written
        ' back with M6, even when nothing changed.
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "N6", -1, retinfo) = False Then
            DisplayDebug("Command: AE (Read SF_Times) failed.!", True)
            AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
            Exit Function
        Else
            Select Case (SpecialFunction)
                Case 1
                    'auto_date_hdlr_16-21=TimeSecondTransponder [h]
                    retinfo = retinfo.Substring(0, 8) & hex0(deviceExtendedData.TimeSecondTransponderShown, 2) & "00" & retinfo.Substring(12)
                Case 2
                    'AntiPassBackTime
                    Dim strTimeAntiPassBack As String = hex0(deviceExtendedData.AntiPassBackTime, 2)
                    Dim strTimeAntiPassBackReset As String = hex0(deviceExtendedData.AntiPassBackResetTime, 2)
                    ' A time of zero is sent as "FF". The rebuilt string keeps bytes 0-9 and ends
                    ' with these two bytes, so anything after byte 11 is dropped.
                    If (strTimeAntiPassBack = "00") Then
                        strTimeAntiPassBack = "FF"
                    End If
                    If (strTimeAntiPassBackReset = "00") Then
                        strTimeAntiPassBackReset = "FF"
                    End If
                    retinfo = retinfo.Substring(0, 20) & strTimeAntiPassBack & strTimeAntiPassBackReset
                Case 3
                    'OfficeFunction = Off -> no display time for office function
                    'auto_date_hdrd_16-19=0
                    retinfo = retinfo.Substring(0, 8) & "0000" & retinfo.Substring(12)
                Case 4
                    'auto_date_hdlr_16-21=TimeSecondTransponder [h]
                    retinfo = retinfo.Substring(0, 8) & hex0(deviceExtendedData.TimeSecondTransponderShown, 2) & "00" & retinfo.Substring(12)
                ' With no function or with function 5, bytes 4-5 are set to the fixed "1400".
                Case Else
                    retinfo = retinfo.Substring(0, 8) & "1400" & retinfo.Substring(12)
            End Select

            domcom.domcom5e.Set_DataAddr(12, -1)
            domcom.domcom5e.set_DataHexBuf(retinfo)
            If (Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "M6", -1, retinfo) = False) Then
                DisplayDebug("Command: M6 (SetSpecialTimes) failed.!", True)
                AppendText(Translation.Translate("txtBadConnection") + vbCrLf)
                Exit Function
            End If
        End If

        erfolgreich = True

        Return erfolgreich
    End Function

    ''' <summary>
    ''' Used only for display text: values above 32 are shown as 50 and others unchanged, so 40
    ''' becomes 50 and 32 stays 32.
    ''' </summary>
    Private Function ConvertToELSTimeZone(ByVal timeZone As Byte) As Byte
        If timeZone > 32 Then
            Return 50
        End If
        Return timeZone
    End Function

#End Region

#Region "Event Modes"

    ''' <summary>
    ''' Returns the event-mode byte parsed from the reply as hex. If the command fails, it returns
    ''' 0, the Byte default.
    ''' </summary>
    Private Function ReadEventMode_ELS(ByVal deviceTyp As String,
                                    ByVal deviceSNr As String,
                                    ByVal deviceDesc As String,
                                    ByVal retinfo As String) As Byte

        Dim evt As Byte

        domcom.domcom4.Set_EpromAddr(0, -1)
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "4³", -1, retinfo) = False Then
            DisplayDebug("Command: 4 (GetEvtXMode) failed.!", True)
            AppendText(Translation.Translate("txtBadConnection") & vbCrLf)
        Else
            evt = FUNCTIONS1.valHexStrB(retinfo)
        End If

        Return evt
    End Function

    Private Function ReadEventMode_Mifare(ByVal deviceTyp As String,
                                    ByVal deviceSNr As String,
                                    ByVal deviceDesc As String,
                                    ByVal retinfo As String) As Byte

        Dim evt As Byte

        domcom.domcom5e.Set_DataAddr(0, -1)
        ' CByte("&H" & retinfo) throws if the reply is not a hex value of at most FF. If the
        ' command fails, the function returns 0.
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "4_", -2, retinfo) = False Then
            DisplayDebug("Command: Q (GetProdDataSOLTEDOR) failed.!", True)
            AppendText(Translation.Translate("txtBadConnection") & vbCrLf)
        Else
            evt = CByte("&H" & retinfo)
        End If

        Return evt
    End Function

#End Region

    ' Returns the RF and the battery charge of a device = array containing WS, RF, kapaz, Ubatt, m1, m2
    Public Function GetBatteryData(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String, ByVal reset As Boolean) As Byte()

        Dim MS As Byte
        Dim kapActUnitWo2nd As Byte
        Dim Ubatt As Byte
        Dim m1 As Byte
        Dim m2 As Byte
        Dim m1Signed As Integer
        Dim m2Signed As Integer
        Dim RF As Byte
        Dim retinfo As String = ""
        Dim lengthOk As Boolean
        ' On failure or protocol None, a one-element zero array is returned, so callers can tell
        ' it from the six-element success result by its length.
        Dim res(0) As Byte

        Dim protocol As CommunicationProtocol = FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
        Select Case protocol
            Case CommunicationProtocol.ELS
                retinfo = ELSProtocol.GET_BATTERYDATA(DeviceTyp, DeviceSNr, DeviceDesc)

                If (retinfo = "") Then
                    DisplayDebug("Command: S8 (GetBatteryData) failed.!", True)
                    Return res
                End If
            Case CommunicationProtocol.Mifare
                retinfo = MifareProtocol.GET_BATTERYDATA(DeviceTyp, DeviceSNr, DeviceDesc, reset)

                If (retinfo = "") Then
                    DisplayDebug("Command: S8 (GetBatteryData) failed.!", True)
                    Return res
                End If
            Case CommunicationProtocol.None
                Return res
        End Select

        ' Only replies of 10 or 42 hex characters are parsed, and only their first five bytes are
        ' read. For any other length the status is 0 and capacity 100 with the other bytes 0,
        ' which gives RF 1, and the raw reply is logged.
        lengthOk = (retinfo.Length = 10) OrElse (retinfo.Length = 42)
        If (lengthOk = True) Then

            MS = valHexStrB(Mid(retinfo, 1, 2))
            kapActUnitWo2nd = valHexStrB(Mid(retinfo, 3, 2))
            Ubatt = valHexStrB(Mid(retinfo, 5, 2))

            m1 = valHexStrB(Mid(retinfo, 7, 2))
            m1Signed = m1
            ' Two's complement applies to the debug text only: 0xF0 = 240 becomes -(256-240) =
            ' -16. res keeps the unsigned bytes.
            If (m1Signed > 127) Then m1Signed = -(256 - m1Signed)
            m2 = valHexStrB(Mid(retinfo, 9, 2))
            m2Signed = m2
            If (m2Signed > 127) Then m2Signed = -(256 - m2Signed)

            ' The logged voltage is Ubatt*4*0.004, so Ubatt 200 shows UL=3.2.
            retinfo = "WS=" & MS & " | Kap.=" & kapActUnitWo2nd & "% | UL=" & (Ubatt * 4) * 0.004 & " | m1=" & m1Signed & " | m2=" & m2Signed & " (" & retinfo & ")"
        Else
            MS = 0
            kapActUnitWo2nd = 100
        End If
        DisplayDebug(retinfo, True)

        ' The three BatteryStatus codes set RF to 5-7 first. Otherwise type "28" always gets 1 and
        ' other types use capacity bands: 75 or more is 1, 50 or more is 2, 25 or more is 3 and
        ' lower is 4, so 60% gives RF 2.
        Select Case MS
            Case BatteryStatus.StsRdyCycleToBig
                RF = 5
            Case BatteryStatus.StsRdyCheckBatt
                RF = 6
            Case BatteryStatus.StsRdyReplBatt
                RF = 7
            Case Else
                If (DeviceTyp = "28") Then
                    RF = 1
                ElseIf kapActUnitWo2nd >= 75 Then
                    RF = 1
                ElseIf kapActUnitWo2nd >= 50 Then
                    RF = 2
                ElseIf kapActUnitWo2nd >= 25 Then
                    RF = 3
                Else
                    RF = 4
                End If
        End Select

        ReDim res(5)
        res(0) = MS
        res(1) = RF
        res(2) = kapActUnitWo2nd
        res(3) = Ubatt
        res(4) = m1
        res(5) = m2
        Return res
    End Function

    ''' <summary>
    ''' ELS returns the raw reply unchanged, Mifare returns a formatted string and any other
    ''' protocol returns "".
    ''' </summary>
    Public Function GetFirmwareVersion(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String) As String

        Dim retinfo As String = ""
        Dim protocol As CommunicationProtocol = FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
        Select Case protocol
            Case CommunicationProtocol.ELS
                retinfo = ELSProtocol.GET_VERSION(DeviceTyp, DeviceSNr, DeviceDesc)

            Case CommunicationProtocol.Mifare
                retinfo = MifareProtocol.GET_VERSION(DeviceTyp, DeviceSNr, DeviceDesc)

                ' The reply must have at least 14 hex characters and a valid date, or Substring or
                ' the Date constructor throws. Bytes 0 and 1 are the main and sub version;
                ' characters 6-9 hold the year, 10-11 the month and 12-13 the day, all read
                ' through valH8LoHi.
                Dim mainVersion As Byte = valHexStrB(retinfo.Substring(0, 2))
                Dim subVersion As Byte = valHexStrB(retinfo.Substring(2, 2))
                Dim versionYear As Integer = valH8LoHi(retinfo.Substring(6, 4))
                Dim versionMonth As Integer = valH8LoHi(retinfo.Substring(10, 2))
                Dim versionDay As Integer = valH8LoHi(retinfo.Substring(12, 2))
                Dim versionDate As New Date(versionYear, versionMonth, versionDay)
                ' The date is shown as day.month.two-digit year, where the year is reduced by
                ' 2000. The d1 format adds no padding to the version numbers, so main 2 and sub 5
                ' give "V2.5 - ".
                Dim strVersionDate As String = String.Format("{0:d2}.{1:d2}.{2:d2}",
                                versionDate.Day,
                                versionDate.Month,
                                versionDate.Year - 2000)
                Return String.Format("V{0:d1}.{1:d1} - {2}", mainVersion, subVersion, strVersionDate)

            Case Else
                Return ""
        End Select

        Return retinfo
    End Function

    Public Function GetEEPromData(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String, ByVal dataLength As Byte, ByVal dataAddress As Integer) As String
        Dim retinfo As String = ""

        ' The address is set on domcom4 before dispatch, for both protocols.
        domcom.domcom4.Set_EpromAddr(dataLength, dataAddress)

        Dim protocol As CommunicationProtocol = FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
        Select Case protocol
            Case CommunicationProtocol.ELS
                retinfo = ELSProtocol.GET_EEPROMDATA(DeviceTyp, DeviceSNr, DeviceDesc, dataLength, dataAddress)

                If (retinfo = "") Then
                    DisplayDebug("Command: C (GetEprom) failed.!", True)
                    Return ""
                End If
            Case CommunicationProtocol.Mifare
                retinfo = MifareProtocol.GET_EEPROMDATA(DeviceTyp, DeviceSNr, DeviceDesc, dataLength, dataAddress)

                If (retinfo = "") Then
                    DisplayDebug("Command: C (GetEprom) failed.!", True)
                    Return ""
                End If
            Case CommunicationProtocol.None
                Return ""
        End Select

        Return retinfo
    End Function

    Public Function GetServiceData(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String) As String
        Dim retinfo As String = ""

        Dim protocol As CommunicationProtocol = FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
        Select Case protocol
            Case CommunicationProtocol.ELS
                retinfo = ELSProtocol.GET_SERVICEDATA(DeviceTyp, DeviceSNr, DeviceDesc)

                If (retinfo = "") Then
                    DisplayDebug("Command: 88 (GetServiceData) failed.!", True)
                    Return ""
                End If
            Case CommunicationProtocol.Mifare
                ' Mifare has no separate service command here, so this returns the raw
                ' battery-data reply with reset False, the same request GetBatteryData makes.
                retinfo = MifareProtocol.GET_BATTERYDATA(DeviceTyp, DeviceSNr, DeviceDesc, False)

                If (retinfo = "") Then
                    DisplayDebug("Command: S8 (GetBatteryData) failed.!", True)
                    Return ""
                End If
            Case CommunicationProtocol.None
                Return ""
        End Select

        Return retinfo
    End Function

End Class
