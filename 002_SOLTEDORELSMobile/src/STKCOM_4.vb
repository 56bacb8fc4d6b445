' Drives a USB radio stick through STKCom4Dll to wait for a device broadcast, check which device
' sent it and which installation it belongs to, and tune the radio to that device.
' Handle_DeviceBroadcast4 calls WaitForDeviceBroadcast4. That function opens the stick, sets the
' listening channel and sync word through Set_RF_RegSet4, shows a modal wait form and then retunes
' to the answering device. Wait_BroadcastPacket4 starts a receive thread and polls module fields
' that the DataReceived event handler fills, so they share bBroadcastData and the RF_ fields and
' only one wait can run at a time. The handler checks the radio header and unpacks the payload
' through domcom.domcom5e with temporarily swapped protocol flags. It also filters broadcasts by
' the requested CPU id or device type.
Imports STKCom4
Imports System.Threading
Module STKCOM_4
    ''' <summary>
    ''' Declared WithEvents so the stick's DataReceived event reaches stkcom4_DataReceived;
    ''' WaitForDeviceBroadcast4 creates it lazily and also hands it to domcom.domcom5e as its RF
    ''' object.
    ''' </summary>
    Public WithEvents stkcom4 As STKCom4Dll

    ''' <summary>
    ''' Packet buffer filled by stkcom4_DataReceived and returned by Wait_BroadcastPacket4; a
    ''' one-element array means no packet was stored.
    ''' </summary>
    Private bBroadcastData() As Byte
    ''' <summary>
    ''' Filters set by Wait_BroadcastPacket4 for each wait and read by the event handler to drop
    ''' broadcasts from devices that were not asked for.
    ''' </summary>
    Private RF_ReqBroadcastCPUid As String
    Private RF_ReqDeviceTyp As String
    ''' <summary>
    ''' Empty after an accepted packet, otherwise an eight-character hex code; together with
    ''' RF_DataReceived it carries the outcome from the event handler to the polling loop.
    ''' </summary>
    Private RF_DataReceivedError As String
    Private RF_SourceSyncWord As Integer
    Private RF_Command As Byte
    Private RF_DataReceived As Boolean
    Private RF_PacketNonceActive As Boolean

    ''' <summary>
    ''' Cache of the sync word and channel last written to the stick; -1 as channel matches no real
    ''' channel, so the first Set_RF_RegSet4 call always writes the registers.
    ''' </summary>
    Private _DestSyncWord As Integer = &HD391
    Private _DestRFChannel As Integer = -1
    ''' <summary>
    ''' Transmit power level that selects a PATABLE8 entry; Set_RF_RegSet4 clamps it to 0..7.
    ''' </summary>
    Private _RF_PowerTx As Integer = 0

    ''' <summary>
    ''' Setting this or DestRFChannel changes only the cache, not the radio, and can make a
    ''' following Set_RF_RegSet4 call with that pair skip the register write.
    ''' </summary>
    Public Property DestSyncWord() As Integer
        Get
            Return _DestSyncWord
        End Get
        Set(ByVal value As Integer)
            _DestSyncWord = value
        End Set
    End Property

    Public Property DestRFChannel() As Integer
        Get
            Return _DestRFChannel
        End Get
        Set(ByVal value As Integer)
            _DestRFChannel = value
        End Set
    End Property

    ''' <summary>
    ''' Wird aufgerufen wenn ein Gerät eine Betriebsbereitschaftsmeldung sendet.
    ''' Wir führen dann eine Geräte authentifikation aus (falls noch nicht geschehen).
    ''' </summary>
    Public Function Handle_DeviceBroadcast4(ByVal DeviceTyp2 As String, _
                                            ByVal DeviceSNr As String, _
                                            ByVal CPU_ID As String,
                                            Optional ByVal IgnoreAuthentication As Boolean = False) As Boolean

        Dim errortext As String

        ' A serial of FFFFFFFF marks command mode: any answering device is accepted, and the
        ' device mismatch checks here and in WaitForDeviceBroadcast4 are skipped.
        Dim myISCommand As Boolean = (DeviceSNr = "FFFFFFFF")

        ' A CPU id of any other length is replaced by 24 zeros, which stkcom4_DataReceived treats
        ' as no CPU id filter, so filtering falls back to the device type.
        If (CPU_ID.Length <> 24) Then CPU_ID = StringS("0", 24)

        Try
            ' A False result (cancelled dialog, mismatched device, failed sync word check) ends
            ' here with the function's default False; errors raised while opening or configuring
            ' the stick are shown as a message instead of propagating.
            If (WaitForDeviceBroadcast4(DeviceTyp2, DeviceSNr, CPU_ID, , myISCommand) = False) Then Exit Function
        Catch ex As Exception
            MsgBox1(ex.Message, MsgBoxStyle.Exclamation, "") : Exit Function
        End Try

        With domcom.xBroadcastData
            ' Field 02 holds two type characters followed by an eight-character serial, shown as
            ' TT.SSSSSSSS in quotes; field 00 uses the same layout for the owning installation.
            Dim txt_theDevice As String = AddChr34(Mid(._02_DEVICE_TYP_SNR, 1, 2) & "." &
                                                   Mid(._02_DEVICE_TYP_SNR, 3, 8))
            Dim txt_theDest As String = AddChr34(Mid(._00_DEST_TYP_SNR, 1, 2) & "." &
                                                 Mid(._00_DEST_TYP_SNR, 3, 8))

            ' The comparison uses type and serial joined together, e.g. type 26 with serial
            ' 0001ABCD must read 260001ABCD.
            If (._02_DEVICE_TYP_SNR <> DeviceTyp2 & DeviceSNr) And
                (myISCommand = False) Then
                '---- das falsche Gerät ----
                If (ELS_MOBILE.LG_GR) Then
                    errortext = using1S("Broadcast von Gerät: # wurde empfangen.", txt_theDevice) & vbNewLine
                    errortext = errortext & "Dieses Gerät ist jedoch nicht das aktuelle Gerät.!"
                Else
                    errortext = using1S("Broadcast from device: # has been received.", txt_theDevice) & vbNewLine
                    errortext = errortext & "But this device is not the actual device.!"
                End If
                MsgBox1(errortext, MsgBoxStyle.Exclamation, "")
                Exit Function
            End If

            ' A nonce flag of 1 means the device already runs authenticated communication; any
            ' other value counts as not active.
            Dim isNonceActive As Boolean = (._10_NONCE = 1)

            Dim activeMasterCard As MasterCard = MasterCard.GetActiveMasterCard(True)

            Dim myDeviceType As String = Mid(._02_DEVICE_TYP_SNR, 1, 2)
            ' Three outcomes follow from field 00. The unassigned marker 01FFFFFFFF leads to
            ' authorizing and adding the device. 01 followed by the active master card's object id
            ' means the device already belongs to this installation. Anything else is a foreign
            ' installation.
            If (._00_DEST_TYP_SNR = "01FFFFFFFF") Then
                ' Der zu meldende Empfänger hat keine Stammbaumzugehörigkeit.

                If (FUNCTIONS1.GetProtocolForDeviceType(myDeviceType) = Enums.CommunicationProtocol.None) Then
                    ' Device types without a known protocol are refused before anything is sent to
                    ' the device.
                    errortext = using1S(Translation.Translate("Daten von Gerät: # wurde empfangen."), txt_theDevice) & vbNewLine
                    errortext = errortext & using1S(Translation.Translate("Dieser Gerätetyp wird nicht Unterstützt!"), Mid(._00_DEST_TYP_SNR, 3, 8))
                    MsgBox1(errortext, MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If

                If (FUNCTIONS1.GetProtocolForDeviceType(myDeviceType) = Enums.CommunicationProtocol.Mifare) Then 'Gerätevarianten ACM-T, ACM-ITT und ELS RF-NetManager können nicht hinzugefügt werden.
                    Select Case myDeviceType
                        Case "26"
                            '---------------------------------------
                            ' Hier die weitere Protokoll Unterscheidung ( ACM-U-RF / ACM-U-RF-MFI / ACM-T / ACM-ITT / RF-NetManager)
                            Dim param_1a As String = ""
                            ' An empty parameter string skips the variant check; otherwise
                            ' characters 9-10 hold the variant code.
                            param_1a = MifareProtocol.GET_DEVICEPARA(myDeviceType, Mid(._02_DEVICE_TYP_SNR, 3, 8), "", True)
                            If (param_1a <> "") Then
                                Dim w As String = Mid(param_1a, 9, 2)
                                ' And binds tighter than Or, so this refuses every variant code
                                ' except 00 and 04, and the w = 45 test adds no case; e.g. 04
                                ' passes while 12 is refused.
                                If (w <> "00") And (w <> "04") Or (w = "45") Then
                                    errortext = using1S(Translation.Translate("Daten vom Gerät # wurden empfangen."), txt_theDevice) & vbNewLine
                                    errortext = errortext & using1S(Translation.Translate("Gerätevarianten ACM-T, ACM-ITT und ELS RF-NetManager"), "") & vbNewLine
                                    errortext = errortext & using1S(Translation.Translate("können nicht hinzugefügt werden!"), Mid(._00_DEST_TYP_SNR, 3, 8))
                                    MsgBox1(errortext, MsgBoxStyle.Exclamation, "")
                                    Exit Function
                                End If
                            End If
                            '---------------------------------------
                        Case Else
                    End Select
                End If

                ' ELS-protocol devices must already report nonce active, so only devices of other
                ' protocols reach the authorization below without it.
                If (FUNCTIONS1.GetProtocolForDeviceType(myDeviceType) = Enums.CommunicationProtocol.ELS) Then
                    ' This device has not yet been shown a mastercard
                    If (isNonceActive = False) Then
                        errortext = using1S(Translation.Translate("Daten von Gerät: # wurde empfangen."), txt_theDevice) & vbNewLine
                        errortext = errortext & using1S(Translation.Translate("This device has not yet been shown a mastercard!"), "") & vbNewLine
                        errortext = errortext & using1S(Translation.Translate("This device cannot be added!"), Mid(._00_DEST_TYP_SNR, 3, 8))
                        MsgBox1(errortext, MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If
                End If
                '----- wir können das Gerät autorisieren	 --------
                If (IgnoreAuthentication = False) Then
                    If (isNonceActive = False) Then
                        Dim dummy As String = ""
                        ' Sends master routing with the device's public key and the master card's
                        ' object id and service key. It then waits 15 seconds and listens for a
                        ' new broadcast, so the device is heard again after authorization.
                        MifareProtocol.ProgrammSetMasterRouting(Mid(._02_DEVICE_TYP_SNR, 1, 2), Mid(._02_DEVICE_TYP_SNR, 3, 8), "", ._04_KEY_DEV_PUB, activeMasterCard.ObjectID, activeMasterCard.ServicePublicKey, dummy)
                        Pause(15000)

                        ' nach autorisation Broadcast wieder holen falls Script mit Nocnce 1 arbeitet 
                        Try
                            If (WaitForDeviceBroadcast4(DeviceTyp2, DeviceSNr, CPU_ID, , myISCommand) = False) Then Exit Function
                        Catch ex As Exception
                            MsgBox1(ex.Message, MsgBoxStyle.Exclamation, "") : Exit Function
                        End Try
                    End If
                End If

                ' ReDim without Preserve recreates the list with ten empty slots and only slot 0
                ' is filled, so special transponders from an earlier run are cleared.
                ReDim ELS_MOBILE.spezialTransponderList(9) ' scriptabarbeiten löschen
                If (activeMasterCard.SpezialTransponderType = Enums.SpezialTransponderTypeMifare.MasterCard) Then ' eingegeben wurde eine Mastercard
                    ELS_MOBILE.spezialTransponderList(0) = activeMasterCard
                ElseIf (activeMasterCard.SpezialTransponderType = Enums.SpezialTransponderTypeMifare.LostMasterCard) Then
                    ' eingegeben wurde eine lostcard
                    activeMasterCard.SpezialTransponderType = Enums.SpezialTransponderTypeMifare.MasterCard
                    ' A lost card is sent as type MasterCard with this fixed UID.
                    activeMasterCard.TransponderUID = "FEFEFEFEFEFEFE"
                    ELS_MOBILE.spezialTransponderList(0) = activeMasterCard
                Else
                    activeMasterCard.SpezialTransponderType = Enums.SpezialTransponderTypeMifare.MasterCard
                    ' Any other card type is sent as a MasterCard with a different fixed UID and
                    ' UID validation mode.
                    activeMasterCard.TransponderUID = "EFEFEFEFEFEFEF"
                    activeMasterCard.TransponderValidationMode = Enums.TransponderValidationMode.UID
                    ELS_MOBILE.spezialTransponderList(0) = activeMasterCard
                End If
                ' A failure returns False without a message from this function; errortext is
                ' passed to the call.
                If (MifareProtocol.SET_SpezialTransponder(ELS_MOBILE.spezialTransponderList, Mid(._02_DEVICE_TYP_SNR, 1, 2), Mid(._02_DEVICE_TYP_SNR, 3, 8), "", errortext) = False) Then
                    Exit Function
                End If
                '-------------------
                GoTo continue_with_Waiting_Commands
                '-----------------------------------
            ElseIf (._00_DEST_TYP_SNR = "01" & activeMasterCard.ObjectID) Then
                '----- es kann kommunziert werden -------
                If (isNonceActive Or IgnoreAuthentication) Then
                    ' Only this path, nonce active or authentication waived by the caller, records
                    ' the RF tick count and reports success.
                    domcom.Set_LastRFTickCount4()
                    Return True
                Else
                    ' Devices of this installation that do not report nonce active are refused
                    ' unless the caller waives authentication.
                    MsgBox1(Translation.Translate("txt_AuthenticationNotDone"), MsgBoxStyle.Exclamation, "")
                    Return False
                End If
                '---------------------------------------------
            Else
                '---- das falsche Gerät falsche Anlagennummer ---
                MsgBox1(Translation.Translate(String.Format("Gerät {0}.{1} ist aus einer fremder Anlage mit der Anlagennummer {2}.{3}",
                                                            Mid(._02_DEVICE_TYP_SNR, 1, 2), Mid(._02_DEVICE_TYP_SNR, 3, 8),
                                                            Mid(._00_DEST_TYP_SNR, 1, 2), Mid(._00_DEST_TYP_SNR, 3, 8))), MsgBoxStyle.Exclamation, "")
                Return False
            End If
        End With

continue_with_Waiting_Commands:
        ' Reached only from the unassigned-device branch, after the special transponders were
        ' written.
        domcom.Set_LastRFTickCount4()
        Return True
    End Function


    ''' <summary>
    ''' Wartet auf ein Gerätebroadcast um das Gerät zu autorisieren
    ''' </summary>
    Private Function WaitForDeviceBroadcast4(ByRef DeviceTyp2 As String, ByRef DeviceSNr As String, ByVal CPU_ID As String, Optional ByVal WaitReset As Boolean = False, Optional ByVal IsDeviceInsert As Boolean = False) As Boolean

        Dim errortext As String

        ' The stick object is created once and shared with domcom.domcom5e, so both use the same
        ' device.
        If (stkcom4 Is Nothing) Then
            stkcom4 = New STKCom4Dll
            domcom.domcom5e.RF_Object = stkcom4
        End If

        ' An empty port name means the port is not open yet; if no stick is found, error 200 is
        ' raised, which Handle_DeviceBroadcast4 shows as a message.
        If (stkcom4.PortName = "") Then
            Dim temp As String = ""
            If (stkcom4.FindPortNameAndOpen(temp) = False) Then
                Err.Raise(200, , Translation.Translate("txt_RFStickNotFound"))
            End If
        End If

        ' init syncword and channel
        Set_RF_RegSet4(RFChannel:=0, SyncWord:=&HFFFF&)

        ' Broadcasts are heard on channel 0 with sync word &HFFFF, set just above; after the modal
        ' form closes, the results are read from xBroadcastData and the form's Broadcast_Syncword.
        Dim frmWaitBroadcast As New waitbroadcast4F
        frmWaitBroadcast.DeviceTyp = DeviceTyp2

        ' With WaitReset the form gets the WAITRESET tag and a 15000 ms broadcast timeout;
        ' otherwise its timeout is left as the form sets it.
        If (WaitReset) Then
            frmWaitBroadcast.Tag = "WAITRESET"
            frmWaitBroadcast.Broadcast_WaitTimeout = 15000 ' warten nach reset 15 Sekunden
        Else
            frmWaitBroadcast.Tag = ""
        End If

        frmWaitBroadcast.Broadcast_CPUid = CPU_ID

        frmWaitBroadcast.Broadcast_DeviceTyp = DeviceTyp2
        LastDCReturnCode = 0

        Dim FormRc As DialogResult = frmWaitBroadcast.ShowDialog

        Dim devTypSnr As String = xBroadcastData._02_DEVICE_TYP_SNR
        ' The form's sync word is read before Unload, while the form still exists.
        Dim iPacketSyncWord As Integer = frmWaitBroadcast.Broadcast_Syncword
        Dim iPacketChannel As Integer = xBroadcastData._11_RF_CHANNEL

        frmWaitBroadcast.Unload()
        ' Any dialog result other than OK returns the default False without a message.
        If (FormRc <> DialogResult.OK) Then
            Exit Function
        End If

        Dim dev_typ As String = Mid$(devTypSnr, 1, 2),
            dev_sno As String = Mid$(devTypSnr, 3, 8)
        ' When IsDeviceInsert is True, as in command mode from Handle_DeviceBroadcast4, a
        ' different device is accepted.
        If devTypSnr <> DeviceTyp2 & DeviceSNr Then
            If (IsDeviceInsert = False) Then
                If LG_GR Then
                    errortext = "Broadcast-Daten wurden empfangen" & vbNewLine & vbNewLine
                    errortext = errortext & using2S("Gerätetyp/-Serien-Nr.: # stimmt nicht mit # überein.!",
                                                    AddChr34(dev_typ & "." & dev_sno),
                                                    AddChr34(DeviceTyp2 & "." & DeviceSNr))
                Else
                    errortext = "Broadcast data has been received" & vbNewLine & vbNewLine
                    errortext = errortext & using2S("Device type/-Serial-No.: # doesn't match with #.!",
                                                    AddChr34(dev_typ & "." & dev_sno),
                                                    AddChr34(DeviceTyp2 & "." & DeviceSNr))
                End If
                MsgBox1(errortext, MsgBoxStyle.Exclamation, "")
                DisplayDebug("Device type/serialno not identical.!", True)
                Exit Function
            End If
        End If

        ' The device sync word comes from the last four serial characters. Three fixed suffixes
        ' map to set values, e.g. 5555 gives &HD554. Any other suffix is read as hex digits by
        ' valHexStrI, e.g. serial 0001ABCD gives &HABCD.
        Dim sn4 As String = Right$(dev_sno, 4)
        Dim iExpected As Integer
        Select Case (sn4)
            Case "0000"
                iExpected = &H7FFF
            Case "5555"
                iExpected = &HD554
            Case "AAAA"
                iExpected = &H2AA9
            Case Else
                iExpected = valHexStrI(Right$(dev_sno, 4))
        End Select
        ' Only in debug mode is the received sync word compared: a serial of FFFFFFFF must have
        ' answered with &HFFFF, any other serial with the derived value, and a mismatch returns
        ' False.
        If DO_DEBUGMODE Then
            If dev_sno = "FFFFFFFF" Then
                If iPacketSyncWord <> &HFFFF Then
                    errortext = using1S("Broadcast Syncword (0x#) not identical with 0xFFFF.!", hex0(iPacketSyncWord, 4))
                    MsgBox1(errortext, MsgBoxStyle.Exclamation, "DEBUG")
                    Exit Function
                End If
            ElseIf iExpected <> iPacketSyncWord Then
                errortext = using2S("Broadcast Syncword (0x#) not identical with Device Syncword (0x#).!",
                                    hex0(iPacketSyncWord, 4), hex0(iExpected, 4))
                MsgBox1(errortext, MsgBoxStyle.Exclamation, "DEBUG")
                Exit Function
            End If
        End If

        ' The radio is retuned to the broadcast's channel and the derived sync word;
        ' Set_RF_RegSet4 either returns True or raises, so this is the only True exit.
        If (Set_RF_RegSet4(RFChannel:=iPacketChannel, SyncWord:=iExpected)) Then
            Return True
        End If
    End Function

    Public Property RF_PowerTx4() As Integer
        Get
            Return _RF_PowerTx
        End Get
        Set(ByVal value As Integer)
            ' Changing the power clears the channel cache, so the next Set_RF_RegSet4 call
            ' rewrites registers and PA table even for an unchanged channel and sync word.
            If _RF_PowerTx <> value Then
                ' RF_PowerTx verändert -> Kanal-Cache für Set_RF_RegSet4 Aufrufe löschen
                _DestRFChannel = -1
            End If
            _RF_PowerTx = value
        End Set
    End Property


    ''' <summary>
    ''' Stellt Kanal und Syncword ein.
    ''' </summary>
    Private Function Set_RF_RegSet4(ByVal RFChannel As Integer, ByVal SyncWord As Integer) As Boolean
        Dim PATableCC1101(7) As Byte
        Dim RegistersCC1101(46) As Byte
        Dim bytes As String, errortext As String
        Dim Wert As Integer, i As Integer, ix As Integer

        Dim TransactionID As UInteger
        ' Any running automatic receive is cancelled first, even when the cached settings make the
        ' rest of the call do nothing.
        If (stkcom4.GetAutoSetNextReceive()) Then 'kann Rückgabefehler der DLL sein...
            stkcom4.CancelReceive(TransactionID)
        End If

        ' Registers are rewritten only when channel or sync word differ from the last successful
        ' write.
        If (_DestRFChannel = RFChannel) Then
            If (_DestSyncWord = SyncWord) Then
                'Es ist nichts zu tun.
                Return True
            End If
        End If

        Wert = _RF_PowerTx
        ' Out-of-range power is clamped and stored back, e.g. 9 becomes 7 and -2 becomes 0.
        If (Wert < 0 Or Wert > 7) Then
            If (Wert < 0) Then Wert = 0 Else Wert = 7
            _RF_PowerTx = Wert
        End If
        i = Wert

        Dim occurance As Integer = 1
        ' Each PATABLE8 entry is read as eight two-digit hex fields three characters apart, at
        ' positions 1, 4, 7 up to 22.
        For ix = 0 To UBound(PATableCC1101)
            bytes = Mid$(ELS_CONSTS_FCTS.PATABLE8(Wert), occurance, 2)
            PATableCC1101(ix) = valHexStrB(bytes)
            occurance = occurance + 3
        Next

        occurance = 1
        ' All 47 register bytes are taken the same way from the channel's table, at positions 1 to
        ' 139; channels other than 1 and 2 use the channel 0 table.
        For ix = 0 To UBound(RegistersCC1101)
            Select Case RFChannel
                Case 0
                    bytes = Mid$(ELS_CONSTS_FCTS.REGSET_CHANNEL_0, occurance, 2)
                Case 1
                    bytes = Mid$(ELS_CONSTS_FCTS.REGSET_CHANNEL_1, occurance, 2)
                Case 2
                    bytes = Mid$(ELS_CONSTS_FCTS.REGSET_CHANNEL_2, occurance, 2)
                Case Else
                    bytes = Mid$(ELS_CONSTS_FCTS.REGSET_CHANNEL_0, occurance, 2)
            End Select
            RegistersCC1101(ix) = valHexStrB(bytes)
            occurance = occurance + 3
        Next

        ' Registers 4 and 5 receive the high and low byte of the sync word, e.g. &HD391 gives &HD3
        ' and &H91.
        bytes = hex0(SyncWord, 4)

        RegistersCC1101(4) = valHexStrB(Mid$(bytes, 1, 2))
        RegistersCC1101(5) = valHexStrB(Mid$(bytes, 3, 2))

        ' Channels 3 to 11 use their own CHANNEL2 entry, channels above 11 use CHANNEL2(0), and
        ' negative channels keep the bytes of the channel 0 table.
        i = RFChannel
        If (i >= 0) And (i <= 11) Then
            bytes = ELS_CONSTS_FCTS.CHANNEL2(RFChannel)
        Else
            bytes = ELS_CONSTS_FCTS.CHANNEL2(0)
        End If
        ' The channels without a table of their own take the frequency bytes FREQ1 and FREQ0
        ' (registers &HE and &HF) from CHANNEL2. Channels 0 to 2 keep those of their table.
        If i > 2 Then
            RegistersCC1101(&HE) = valHexStrB(Mid$(bytes, 1, 2))
            RegistersCC1101(&HF) = valHexStrB(Mid$(bytes, 3, 2))
        End If

        Dim dwTimeoutInMs As UInteger
        dwTimeoutInMs = 2147483647
        ' Registers are written before the PA table, with 50 ms pauses around each call; a failure
        ' raises error 20000, which reaches the callers' error handlers.
        Thread.Sleep(50)
        If (stkcom4.SetAllRegisterCC1101(RegistersCC1101, dwTimeoutInMs) = False) Then
            errortext = Translation.Translate("Kommunikation mit dem USB Funkstick fehlgeschlagen (Konfigurationsfehler).") & vbNewLine
            errortext = errortext & Translation.Translate("Bitte ELSmobile Software neu starten.")
            Err.Raise(20000, , errortext)
        End If

        Thread.Sleep(50)
        dwTimeoutInMs = 2147483647
        If (stkcom4.SetPATableCC1101(PATableCC1101, dwTimeoutInMs) = False) Then
            ' The message reports the value left in dwTimeoutInMs after the call as the error
            ' code.
            errortext = "Internal error: SetPATableCC1101 returned error code: 0x" &
                        hex0(CUInt32Int(dwTimeoutInMs), 8) & ".!"
            Err.Raise(20000, , errortext)
        End If
        Thread.Sleep(50)
        ' The cache is updated only after both writes succeeded, so after a raised error the next
        ' call writes again.
        _DestRFChannel = RFChannel
        _DestSyncWord = SyncWord


        Return True
    End Function


    ''' <summary>
    ''' One shared timer in hundredths of a second. Mode 1 stores the start from DateAndTime.Timer
    ''' and the budget, e.g. msec 5100 gives 510. Mode 2 returns True once 510 hundredths have
    ''' passed, or when the clock reads below the start because Timer restarts at midnight, and
    ''' False otherwise. The Static values allow only one timing at a time.
    ''' </summary>
    Private Function bcTimer(ByVal msec As Integer, ByVal mode As Integer) As Boolean
        Static bc_az As Integer
        Static bc_ba As Integer
        Dim azt As Integer
        Select Case (mode)
            Case 1
                bc_az = CInt(DateAndTime.Timer * 100) : bc_ba = msec \ 10

            Case 2
                azt = DateAndTime.Timer * 100
                If (bc_az > azt) Or (azt - bc_az >= bc_ba) Then
                    bc_ba = 0 : Return True
                End If
        End Select

    End Function

    ''' <summary>
    ''' Wartet auf ein Broadcastpaket
    ''' </summary>
    ''' <returns>Den Broadcast als byte-Array</returns>
    Public Function Wait_BroadcastPacket4(ByVal iMilliSeconds As Integer,
                                              ByVal CPU_ID As String, ByVal DeviceTyp As String,
                                              ByRef PacketDataError As Boolean,
                                              ByRef PacketSourceError As Boolean,
                                              ByRef PacketNonceActive As Boolean,
                                              ByRef iPacketSyncWord As Integer,
                                              ByRef bPacketCommand As Byte) As Byte()

        Dim TransactionID As UInteger
        Dim errortext As String
        Dim uiMilliSeconds As UInteger


        ' The receive thread runs for the requested time, while the polling loop below gives up
        ' 100 ms later; a failed start raises error 20000 with the value left in TransactionID.
        uiMilliSeconds = CIntUInt32(iMilliSeconds)

        If (stkcom4.StartReceiveThread(uiMilliSeconds, False, False, TransactionID) = False) Then
            errortext = "STKCom4_StartReceiveThread() returned Error: 0x" & hex0(CUInt32Int(TransactionID), 8) & ".!"
            Err.Raise(20000, , errortext)
        End If

        ' Shared state is reset for this wait; the CPU id and device type stored here decide in
        ' stkcom4_DataReceived which broadcasts count.
        RF_DataReceived = False
        PacketDataError = False
        PacketSourceError = False
        iPacketSyncWord = (-1)
        RF_DataReceivedError = ""
        RF_PacketNonceActive = False
        ReDim bBroadcastData(0)
        RF_ReqBroadcastCPUid = CPU_ID
        RF_ReqDeviceTyp = DeviceTyp
        RF_SourceSyncWord = (-1)
        RF_Command = 255

        bcTimer(iMilliSeconds + 100, 1) ' start timer
        While True
            If (bcTimer(0, 2)) Then Exit While ' check timer
            ' Each round sleeps 50 ms and calls Application.DoEvents, so pending events and the UI
            ' are processed while waiting.
            Thread.Sleep(50)
            Application.DoEvents()

            ' Handler codes: empty means a packet was accepted; 20000005 returns at once; 20000006
            ' cancels the receive and returns; 3000FFFF and 3000EEEE set the ByRef error flags and
            ' leave the loop; any other code raises error 20000.
            If RF_DataReceived Then
                If (RF_DataReceivedError = "") Then
                    Exit While
                End If
                If (RF_DataReceivedError = "20000005") Then
                    Return bBroadcastData
                End If
                If (RF_DataReceivedError = "20000006") Then
                    stkcom4.CancelReceive(TransactionID)
                    Return bBroadcastData
                End If
                If (RF_DataReceivedError = "3000FFFF") Then
                    PacketDataError = True
                    Exit While
                End If
                If (RF_DataReceivedError = "3000EEEE") Then
                    PacketSourceError = True
                    Exit While
                End If
                '
                ' Unexpected error
                '
                errortext = "STKCom4_RF_DataReceived() returned Error: 0x" & RF_DataReceivedError & ".!"
                Err.Raise(20000, , errortext)
                Exit While
            End If
        End While

        ' After a timeout or a handled packet the receive is cancelled; the returned buffer holds
        ' one element when no packet was stored.
        If stkcom4.CancelReceive(TransactionID) = False Then
            errortext = "STKCom4_CancelReceive() returned Error: 0x" & hex0(CUInt32Int(TransactionID), 8) & ".!"
            Err.Raise(20000, , errortext)
        End If
        '
        ' Return received packet info
        '
        iPacketSyncWord = RF_SourceSyncWord
        ' The sync word stays -1 until a valid ELS header was read, and the command stays 255
        ' until a packet was fully accepted.
        bPacketCommand = RF_Command
        PacketNonceActive = RF_PacketNonceActive

        Return bBroadcastData
    End Function

    Private Sub stkcom4_DataSend(ByVal dwRes As UInteger, ByVal bSendData() As Byte) Handles stkcom4.DataSend
    End Sub

    ''' <summary>
    ''' Parses each received radio packet for the polling loop in Wait_BroadcastPacket4. Packets it
    ''' ignores or rejects leave RF_DataReceived unset, so the loop keeps waiting. Every other
    ''' outcome ends at Data_End with RF_DataReceived set.
    ''' </summary>
    Private Sub stkcom4_DataReceived(ByVal dwRes As UInteger,
                                     ByVal bProCmd As Byte, ByVal HandleReceivedPackets As Boolean,
                                     ByVal bRecvData1() As Byte, ByVal bRecvData2() As Byte) Handles stkcom4.DataReceived

        Dim hexPos As Integer
        Dim len1e As Integer

        Dim myPacketDeviceTyp As Byte
        Dim myPacketDeviceSNr As Integer
        Dim Command As Byte

        Dim savePCrypto As Byte
        Dim savePSignature As Byte
        Dim savePNonceEn As Boolean

        Dim sPacketData As String
        Dim sPacketBinary As String
        Dim iPacketBinaryLen As Integer
        Dim PacketDeviceTyp As Byte
        Dim PacketDeviceSNr As Integer
        Dim PacketSourceTyp As Byte
        Dim PacketSourceSNr As Integer
        Dim rc As Integer
        Dim bStatus As Byte



        ' A non-zero DLL result is passed on as an eight-digit hex code and the packet is not
        ' parsed.
        If (dwRes <> 0) Then
            RF_DataReceivedError = hex0(CUInt32Int(dwRes), 8)
            GoTo Data_End
        End If
        ' Short packets are ignored without a result, and so are packets with a first byte not
        ' listed below.
        If (bRecvData1 Is Nothing) OrElse (bRecvData1.Length < 8) Then
            Exit Sub
        End If
        ' Only these first bytes are accepted. Three of them mark the packet as nonce-active, and
        ' the other three clear that flag.
        Select Case bRecvData1(0)
            Case &H57 'ProCmdManual
                RF_PacketNonceActive = False
            Case &H58 'ProCmdAutoResponse
                RF_PacketNonceActive = False

            Case &H7B 'ProCmdAutoNonce
                RF_PacketNonceActive = True
            Case &H7C
                RF_PacketNonceActive = True
            Case &HB8 'ProCmdManualNonce
                RF_PacketNonceActive = False
            Case &HDC 'ProCmdAutoNonceSuppX
                RF_PacketNonceActive = True
            Case Else
                Exit Sub
        End Select

        Dim i As Integer
        ' The first byte is also used as a length: that many bytes must follow it, e.g. &H57 = 87
        ' requires at least 88 bytes.
        Dim length As Integer = CInt(bRecvData1(0))
        If (length > bRecvData1.Length - 1) Then
            Exit Sub
        End If

        Dim WaitBroadcastPacket As Boolean = True

        'Pos1 ----------------
        Dim pos1 As Integer = 7
        Dim occurance As Integer

        ' ELS header checks: byte 1 must be &H80 and the low two bits of byte 2 must be zero;
        ' bytes 3, 4 and 7 are read without further checks.
        If (WaitBroadcastPacket) Then
            i = bRecvData1(1)
            If (i <> &H80) Then WaitBroadcastPacket = False 'ELS Header wurde nicht erkannt.
        End If

        If (WaitBroadcastPacket) Then
            i = bRecvData1(2)
            If (i And &H3) <> &H0 Then WaitBroadcastPacket = False 'Abbruch: Version
        End If
        If (WaitBroadcastPacket) Then
            i = bRecvData1(3) 'high 4 bits
        End If
        If (WaitBroadcastPacket) Then
            i = bRecvData1(4)
        End If
        If (WaitBroadcastPacket) Then
            ' Bytes 6 and 5 give the sender's sync word, high and low, e.g. &HD3 and &H91 give
            ' &HD391.
            RF_SourceSyncWord = (bRecvData1(6) * 256) + bRecvData1(5)
        End If
        If (WaitBroadcastPacket) Then
            i = bRecvData1(7) 'rfc
        End If


        ' Packets without the ELS header are returned raw, length bytes from index 1, and marked
        ' 3000FFFF, which Wait_BroadcastPacket4 reports as PacketDataError.
        If (WaitBroadcastPacket = False) Then
            '
            '  is no regular SOLTEDOR_DATA
            '           then hand data to the networkprotocoll
            '
            ReDim bBroadcastData(length - 1)
            Array.Copy(bRecvData1, 1, bBroadcastData, 0, length)
            RF_DataReceivedError = "3000FFFF"
            GoTo Data_End
        End If

        ' Einen 4-Byte-Header finden wir in der vor der Seriennummer am Ende des Daten-Bytes
        ' (Pos1-Bytes) Sobald dann Daten vorhanden sind, die länger als dieser Header sind,
        ' ist es tatsächlich ein Software-Protokoll (Soltedor_Data).
        'Pos1_End ------------
        pos1 += 1
        ' Skips the eight header bytes: with a first byte of 87 the payload is 80 bytes, copied
        ' from indexes 8 to 87.
        length -= (pos1 - 1) '= Wenn 7 >> 5-Bytes; Wenn 6 >> 4-Bytes [header-1]

        ReDim bBroadcastData(length - 1)
        Array.Copy(bRecvData1, pos1, bBroadcastData, 0, length)

        ' This holds two hex characters per byte. Characters 1-20 are type (2), serial (8), source
        ' type (2) and source serial (8).
        sPacketData = StringS("-", length * 2)

        sPacketBinary = ""

        occurance = 1
        ' hex0 writes two characters per byte into the preallocated string, so 80 bytes give 160
        ' characters.
        For i = pos1 To pos1 + (length - 1)
            Mid$(sPacketData, occurance, 2) = hex0(bRecvData1(i), 2)
            occurance += 2
        Next

        '--------- ready sPacketData -------
        PacketDeviceTyp = valHexStrB(Mid$(sPacketData, 1, 2))
        PacketDeviceSNr = valHexStrI(Mid$(sPacketData, 3, 8))
        PacketSourceTyp = valHexStrB(Mid$(sPacketData, 11, 2))
        PacketSourceSNr = valHexStrI(Mid$(sPacketData, 13, 8))

        ' The current source device and protocol flags of domcom5e are saved so they can be
        ' restored after unpacking with this packet's settings.
        Call domcom.domcom5e.Get_SourceDevice(myPacketDeviceTyp, myPacketDeviceSNr)

        savePCrypto = domcom.domcom5e.RTI_Crypto
        savePSignature = domcom.domcom5e.RTI_Signature
        savePNonceEn = domcom.domcom5e.RTI_NonceEnabled
        '
        ' Warum muß ich hier die Protocol-Flags setzen????????
        '  Die richtigen Variablen werden in "Unpack_PacketData" konsistent gesetzt ???????????
        '

        If (RF_PacketNonceActive) Then
            '
            ' The broadcast with synword. has a existing. nonce
            ' It is only allowed if the broadcast contains the same same  syncword
            ' IN LEO THE  SYNCWORD IS SH
            '
            If (RF_ReqBroadcastCPUid.Length = 24 And RF_ReqBroadcastCPUid <> StringS("0", 24)) Then
                '
                ' A CPU_ID was requested, then we check the CPU_ID in the broadcast
                '
                If (Mid(ByteArrayToHexAscii(bBroadcastData, False), 89, 24) <> RF_ReqBroadcastCPUid) Then
                    '
                    ' Wrong device requested
                    '
                    ReDim bBroadcastData(0)
                    ' A rejected broadcast leaves a one-element buffer and no result, so the wait
                    ' continues.
                    Exit Sub
                End If
            ElseIf (RF_ReqDeviceTyp.Length > 0) Then
                ' Without a CPU id filter, the type at hex characters 11-12 of the raw payload is
                ' looked up in RF_ReqDeviceTyp, which may list several types because InStr is
                ' used. The CPU id check above reads characters 89-112, payload bytes 44 to 55.
                Dim bc_DeviceTyp As String = Mid(ByteArrayToHexAscii(bBroadcastData, False), 11, 2)
                If (InStr(RF_ReqDeviceTyp, bc_DeviceTyp) = 0) Then
                    '
                    ' Wrong device requested
                    '
                    ReDim bBroadcastData(0)
                    Exit Sub
                End If
            End If

            ' A nonce packet must come from the source device domcom5e is set to; otherwise
            ' 3000EEEE is returned as PacketSourceError.
            If (PacketDeviceTyp <> myPacketDeviceTyp) OrElse (PacketDeviceSNr <> myPacketDeviceSNr) Then
                '
                ' only the  broadcast request which are send from the exact Source expected.
                '
                RF_DataReceivedError = "3000EEEE"
                GoTo Data_End
            End If

            ' Nonce packets are unpacked with crypto, signature and nonce on; plain packets below
            ' are unpacked with all three off and the packet's own device as source.
            domcom.domcom5e.RTI_Crypto = &H1
            domcom.domcom5e.RTI_Signature = &H1
            domcom.domcom5e.RTI_NonceEnabled = True

        Else
            '------------ das ist nicht von domcom!!!!!
            Call domcom.domcom5e.Set_SourceDevice(PacketDeviceTyp, PacketDeviceSNr)
            domcom.domcom5e.RTI_Crypto = &H0
            domcom.domcom5e.RTI_Signature = &H0
            domcom.domcom5e.RTI_NonceEnabled = False

        End If

        ' DLL mode 1 is set only around Unpack_PacketData; the source device and flags are
        ' restored right after, whatever the result.
        domcom.domcom5e.DLL_Mode = 1 'messagehandler mode
        bStatus = &H80
        rc = domcom.domcom5e.Unpack_PacketData(PacketSourceTyp, PacketSourceSNr, sPacketData,
                                        Command, bStatus, sPacketBinary)
        Call domcom.domcom5e.Set_SourceDevice(myPacketDeviceTyp, myPacketDeviceSNr)
        '
        ' Set-back necessary Protocol-Flags
        '  !!!
        domcom.domcom5e.RTI_Crypto = savePCrypto
        domcom.domcom5e.RTI_Signature = savePSignature
        domcom.domcom5e.RTI_NonceEnabled = savePNonceEn

        domcom.domcom5e.DLL_Mode = 0 'messagehandler mode off

        ' A failed unpack or an empty payload counts as a data error.
        If (rc <> 0) Then
            RF_DataReceivedError = "3000FFFF"
        Else
            '
            If (sPacketBinary = "") Then
                RF_DataReceivedError = "3000FFFF"

            Else

                '-------------
                If (RF_ReqBroadcastCPUid.Length = 24 And RF_ReqBroadcastCPUid <> StringS("0", 24)) Then
                    '
                    ' A CPU_ID was requested, then we check the CPU_ID in the broadcast
                    '
                    If (Mid(sPacketBinary, 11, 24) <> RF_ReqBroadcastCPUid) Then
                        '
                        ' Wrong device requested
                        '
                        ReDim bBroadcastData(0)
                        Exit Sub
                    End If
                ElseIf (RF_ReqDeviceTyp.Length > 0) Then
                    ' The same filters apply to the decoded payload text: the CPU id at characters
                    ' 11-34 above, the device type at characters 1-2 here.
                    If (InStr(RF_ReqDeviceTyp, Mid(sPacketBinary, 1, 2)) = 0) Then
                        '
                        ' Wrong device requested
                        '
                        ReDim bBroadcastData(0)
                        Exit Sub
                    End If
                End If
                '-------------


                RF_Command = Command
                '
                ' We add the Header and the Sourcedevice to the Broadcast_Data_Binary
                '  so we get a real RF-Broadcast-Answer with complete RFMode_1 Header and
                'Broadcast_Sourcedevice
                '
                sPacketBinary = Mid$(sPacketData, 1, 20) & sPacketBinary

                ' The first 20 hex characters (type, serial, source type and source serial) were
                ' put in front of the decoded payload, so callers get these fields back.
                iPacketBinaryLen = Len(sPacketBinary)
                ' Half the character count gives the byte count, so an odd trailing character is
                ' dropped; e.g. 20 + 60 characters give 40 bytes.
                len1e = iPacketBinaryLen \ &H2

                i = 0
                ReDim bBroadcastData(len1e - 1)
                For hexPos = 1 To iPacketBinaryLen - 1 Step 2
                    bBroadcastData(i) = valHexStrB(Mid$(sPacketBinary, hexPos, 2))
                    i = i + 1
                Next
            End If
        End If

Data_End:


        ' Set on every path that reaches this label, including DLL errors and rejected headers,
        ' which ends the polling loop's wait.
        RF_DataReceived = True

    End Sub

End Module
