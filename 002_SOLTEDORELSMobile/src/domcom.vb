''' <summary>
''' Sends commands to ELS and Mifare locking devices over an RF stick or USB and turns the outcome
''' into a success flag plus reply text. Callers use Send_SoltedorCom, which blocks re-entry. For RF
''' devices that report a receive timeout, it broadcasts and sends once more; the actual work is
''' done in Send_SoltedorComX. Send_SoltedorComX maps the command string to a command byte, loops
''' with bounded retries on timeout and interpretation codes, and shows a message box for any
''' failure. ELS commands go through Send_STKCom4, which sets the stick's sync word, wakes the
''' device by broadcast when needed and maps stick error codes to return codes. Create_SoltedorCom
''' must run first, and ELSPro_Login must succeed before ELS commands other than the key-setup ones,
''' since it supplies the session key in PRO_AESKey32.
''' </summary>
Module domcom
    '<<< Mifare >>>
    Public Const DC_CMD_MIFARE_GETDOMPRODDATA As String = "Q"
    Public Const DC_CMD_MIFARE_GETDOMPRODDATA_SC As String = "9"
    Public Const DC_CMD_MIFARE_SETTZI As String = "GA"
    Public Const DC_CMD_MIFARE_SETDATETIME As String = "C4"
    Public Const DC_CMD_MIFARE_GETDEVICEPARA As String = "P6"
    Public Const DC_CMD_MIFARE_SETDEVICEPARA As String = "O6"
    Public Const DC_CMD_MIFARE_GETSPECIAL_WeeklyShedules As String = "B6"
    Public Const DC_CMD_MIFARE_SETSPECIAL_WeeklyShedules As String = "A6"
    Public Const DC_CMD_MIFARE_GETSPECIAL_Times As String = "N6"
    Public Const DC_CMD_MIFARE_SETSPECIAL_Times As String = "M6"
    Public Const DC_CMD_MIFARE_GETVERSION As String = "U"
    Public Const DC_CMD_MIFARE_GETBATTERYDATA As String = "Q6"
    Public Const DC_CMD_MIFARE_GETCARDS As String = "F4"
    Public Const DC_CMD_MIFARE_DELETEALLKEYS As String = "H4"
    Public Const DC_CMD_MIFARE_SETTRANSPONDER As String = "E4"
    Public Const DC_CMD_MIFARE_GETDATETIME As String = "D4"
    Public Const DC_CMD_MIFARE_GETTZI As String = "HA"
    Public Const DC_CMD_MIFARE_DELETE_DailyShedules As String = "S4"
    Public Const DC_CMD_MIFARE_SET_DailyShedules As String = "P4"
    Public Const DC_CMD_MIFARE_DELETE_WeeklyShedules As String = "N4"
    Public Const DC_CMD_MIFARE_SET_WeeklyShedules As String = "K4"
    Public Const DC_CMD_MIFARE_DELETE_Vacations As String = "X4"
    Public Const DC_CMD_MIFARE_SET_Vacations As String = "U4"
    Public Const DC_CMD_MIFARE_EVTXMODE As String = "4_"
    Public Const DC_CMD_MIFARE_EventCNT As String = "VA"
    Public Const DC_CMD_MIFARE_ReadEvents As String = "UA"
    Public Const DC_CMD_MIFARE_GET_SPEZIAL_TRANSPONDER As String = "]6"
    Public Const DC_CMD_MIFARE_SET_SPEZIAL_TRANSPONDER As String = "\6"
    Public Const DC_CMD_MIFARE_SEARCH_ALIVE As String = "B2"
    ''' <summary>
    ''' A timeout on this command is taken as success in Send_SoltedorComX.
    ''' </summary>
    Public Const DC_CMD_MIFARE_RESET_TO_FACTORY_DEFAULT As String = "N8"  '				this command creates no response.!!
    '<<< routing >>>
    Public Const DC_CMD_MIFARE_Get_RoutingEntry As String = "L2"
    ''' <summary>
    ''' Set_RoutingEntry is handled apart from the other commands: Send_SoltedorCom skips the
    ''' broadcast retry for it, a -11 reply counts as success with its data, and a -5 timeout
    ''' returns True with EVENT_NO_DATA.
    ''' </summary>
    Public Const DC_CMD_MIFARE_Set_RoutingEntry As String = "K2"
    Public Const DC_CMD_MIFARE_ClassicTransponder_Read As String = "IA"
    Public Const DC_CMD_MIFARE_ClassicTransponder_ReadData As String = "PA"
    Public Const DC_CMD_MIFARE_ClassicTransponder_WriteData As String = "LA"
    Public Const DC_CMD_MIFARE_GET_SF_Div As String = "E6"
    Public Const DC_CMD_MIFARE_SET_SF_Div As String = "D6"
    Public Const DC_CMD_MIFARE_Get_ExtReader As String = "XA"
    Public Const DC_CMD_MIFARE_Set_ExtReader As String = "YA"

    '<<< DC_STRING_STATUS >>>
    Public Const DC_STRING_STATUS1 As String = "STATUS 1"

    '<<< feedback >>>
    Public Const EVENT_NO_DATA As String = "<NODATA>"

    '<<< ELS >>>
    Public Const DC_CMD_ELS_GETEPROM As String = "C"
    Public Const DC_CMD_ELS_SETDATETIME As String = "D"
    Public Const DC_CMD_ELS_GETDATETIME As String = "E"
    Public Const DC_CMD_ELS_PRO_OPENDOOR As String = "M8°"
    Public Const DC_CMD_ELS_GETSERIALNO As String = "N"
    Public Const DC_CMD_ELS_GETCARDS As String = "T"
    Public Const DC_CMD_ELS_SETZEITZONEN As String = "L"
    Public Const DC_CMD_ELS_SETFEIERTAGE As String = "K"
    Public Const DC_CMD_ELS_SETFERIEN As String = "P8"
    Public Const DC_CMD_ELS_SOFTRESET As String = "X"
    Public Const DC_CMD_ELS_DELETEALLKEYS As String = "H"
    Public Const DC_CMD_ELS_SETTRANSPONDER As String = "F"
    Public Const DC_CMD_ELS_PRO_GETBATTERYDATA As String = "S8°"
    Public Const DC_CMD_ELS_PRO_GETDOMPRODDATA As String = "R6"
    Public Const DC_CMD_ELS_PRO_GETDOMPRODDATA_SC As String = "U6"
    Public Const DC_CMD_ELS_PRO_GETAESKEY As String = "O°"
    Public Const DC_CMD_ELS_PRO_SENDAUTHENT As String = "R°"
    Public Const DC_CMD_ELS_PRO_GETDEVICEPARA As String = "R8°"
    Public Const DC_CMD_ELS_GETVERSION As String = "Q"
    Public Const DC_CMD_ELS_PRO_GETIDDATA As String = "V8"
    Public Const DC_CMD_ELS_PRO_GETTRSPMODE As String = "T8"
    Public Const DC_CMD_ELS_PRO_GETEVENTBLOCK As String = "K8"
    Public Const DC_CMD_ELS_PRO_GETVEPROM As String = "D8"
    Public Const DC_CMD_ELS_PRO_ACM3_EVTXMODE As String = "4³"
    Public Const DC_CMD_ELS_PRO_SETTRSPMODE As String = "H8°"
    Public Const DC_CMD_ELS_PRO_SETDEVICEPARA As String = "Q8°"
    Public Const DC_CMD_ELS_PRO_SETIDDATA As String = "U8°"
    Public Const DC_CMD_ELS_PRO_DELBLACKLIST_ALL As String = "W°"
    Public Const DC_CMD_ELS_PRO_SETBLACKLIST As String = "V°"
    Public Const DC_CMD_ELS_PRO_GETINITIALDATE As String = "U8°"
    Public Const DC_CMD_ELS_PRO_GETSERVICEDATA As String = "88°"
    Public Const DC_CMD_ELS_PRO_SETTZI As String = "68"
    Public Const DC_CMD_ELS_PRO_GETTZI As String = "78"


    ''' <summary>
    ''' Created by Create_SoltedorCom; holds the addressing and hex payload that ELSPro_Authenticate
    ''' and ELSPro_Login set and the AES key buffer, and builds and decodes the RF packets for
    ''' Send_STKCom4.
    ''' </summary>
    Public domcom4 As domcom4.domcom

    ''' <summary>
    ''' Created by Create_SoltedorCom and used for Mifare commands; when Send_SoltedorComX creates a
    ''' stick object it hands the same object to this one as RF_Object.
    ''' </summary>
    Public WithEvents domcom5e As domcom5e.domcom

    ''' <summary>
    ''' Read after Handle_DeviceBroadcast4 returns True: Send_SoltedorCom compares its
    ''' type-and-serial field with the target device, and Send_STKCom4 takes the device's sync word
    ''' from it.
    ''' </summary>
    Public xBroadcastData As ELS_CONSTS_FCTS.BroadcastDataType
    ''' <summary>
    ''' Passed to domcom4.Set_AnlagenDevice before each authentication or login exchange.
    ''' </summary>
    Public PDA_SERIAL_NR As Integer
    Public ANLAGEN_NR As Integer
    '
    Public DC_CancelRequest As Boolean
    ''' <summary>
    ''' Set and cleared only by Send_SoltedorCom. It guards against re-entry while a reply is awaited.
    ''' </summary>
    Public DC_Busy As Boolean '				wird in "domcom.Send_SoltedorCom()" gesetzt.!
    '
    Private Const USE_WAKEUPCARD As Boolean = True

    '"domcom4":
    Private Const MAX_TIMEOUT1_RETRY As Integer = 3
    Private Const MAX_TIMEOUT2_RETRY As Integer = 3
    Private Const MAX_TIMEOUT2x_RETRY As Integer = 3
    Private Const MAX_AUSWERT1_RETRY As Integer = 3
    Private Const MAX_AUSWERT2_RETRY As Integer = 3

    ''' <summary>
    ''' Reset to 0 by Send_SoltedorCom, then set to the raw code from the stick or domcom5e send
    ''' before -11 is remapped to -5.
    ''' </summary>
    Public LastDCReturnCode As Integer
    ''' <summary>
    ''' Tick count of the last RF exchange; Send_STKCom4 skips the wake-up broadcast when less than
    ''' 2500 ms have passed since it.
    ''' </summary>
    Private LastRFTickCount4 As Integer
    ''' <summary>
    ''' Session key from ELSPro_Login; Send_SoltedorComX loads it into the stick and domcom4 for
    ''' every ELS command except the key-setup ones.
    ''' </summary>
    Private PRO_AESKey32 As String = ""
    '
    Public Sub DC_Initialize()

    End Sub

	''' <summary>
	''' Maps a stick error code, given as hex text, to its symbolic name. The entries ending in "XX"
	''' match only because Send_STKCom4 masks the last two digits of those code families first, so
	''' "2000D001" is looked up as "2000D0XX". An unlisted code gives "&lt;Unknown STK_ERROR.!&gt;",
	''' and DoEnclose wraps the result in parentheses for appending to a message.
	''' </summary>
	Public Function STKCom_Error(ByVal HexErrNr8 As String, Optional ByVal DoEnclose As Boolean = True) As String
		Dim [using] As String
		Select Case HexErrNr8
		Case "80" ' 'WaitForSingleObject() returned WAIT_ABANDONED
			[using] = "WaitForSingleObject returned <WAIT_ABANDONED>"
		Case "20000001"
			[using] = "STK_ERROR_NOT_INITIALIZED"
		Case "20000002"
			[using] = "STK_ERROR_ALREADY_INITIALIZED"
		Case "20000003"
			[using] = "STK_ERROR_VCP_NOT_OPENED"
		Case "20000004" '				Paketlänge <> 256.!
			[using] = "STK_ERROR_BAD_LENGTH"
		Case "20000005"
			[using] = "STK_ERROR_WAIT_ABANDONED"
		Case "20000006"
			[using] = "STK_ERROR_TIMEOUT"
			' STK_ERROR_TIMEOUT is also sent when the Firmware does not switch into TX_SEND Mode.
			' This occurs when the RFBAUD was not configured correctly.
		Case "20000007"
			[using] = "STK_ERROR_CANNOT_OPEN_TRACEFILE"
		Case "20000008" '				Receive-Thread wurde nicht gestartet.!
			[using] = "STK_ERROR_RECEIVE_NOT_ACTIVE"
		Case "20000009" '				Acknowledge-Koordination stimmt nicht (wait reply ß command)
			[using] = "STK_ERROR_WRONG_DATA_RECEIVED"
		Case "2000000A" '				Get/Set returns AckNak=1, und defect serial byte
			[using] = "STK_ERROR_PHY_ACK_TIMEOUT"
		Case "2000004A" '				Timeout
			[using] = "STK_ERROR_PHY_ACK_TIMEOUT"
		Case "2000000B" '				They wasn't data available during the timeout
			[using] = "STK_ERROR_RECEIVE_TIMEOUT"
		Case "2000E00B" '				It seems that we read some Data during the workflow of SendCmdPacket
			'									first we get Status 0 as response, hast send the command and
			'									now we get the ACK from the Module Communication===> will be
			'									handled as ERROR
			[using] = "STK_ERROR_PHY_ACK_TIMEOUT_X"
		Case "2000000C" '				byte stream received but not acknowleged
			[using] = "STK_ERROR_PHY_NACK_RECEIVED"
		Case "2000000D" '				If a synchronous Call is planed (SetTimeout with 0 or some msecs) but the RX Thread is running
			[using] = "STK_ERROR_RECEIVE_ACTIVE"
		Case "2000000E" '				Rx Active
			[using] = "STK_ERROR_RECEIVE_NOT_SET"
		Case "2000000F" '				Issued when the second thread failed
			[using] = "STK_ERROR_RECEIVE_THREAD2_ERROR"
		Case "2000E01D"
			[using] = "STK_ERROR_RECEIVE_ACTIVE"
		Case "3000101E"
			[using] = "STK_ERROR_WRONG_DATA_RECEIVED"
		Case "2000A006" '				Timeout in wait for Ack Get/Set/post Cmds
			[using] = "STK_ERROR_PHY_ACK_TIMEOUT"
		Case "2000D0XX" '				Timeout in wait for Ack Get/Set/post Cmdsgetting "2000D000" and "2000D001" =========NACK from Module
			[using] = "STK_ERROR_PHY_ACK_TIMEOUT"
		Case "2000E0XX"
			[using] = "STK_ERROR_PHY_ACK_TIMEOUT"
		Case "3000FFXX" '				we get a false response from Ack/NAck
			[using] = "STK_ERROR_WRONG_PHY_ACK_DATA_RECEIVED"
		Case "300010XX" '				we get a false response from Synchronous Call Ack/NAck
			[using] = "STK_ERROR_WRONG_DATA_RECEIVED"
		Case Else
			[using] = "<Unknown STK_ERROR.!>"
		End Select

		If DoEnclose Then
			STKCom_Error = "(" & [using] & ")"
		Else
			STKCom_Error = [using]
		End If
	End Function

	''' <summary>
	''' Sends the authentication command to the addressed device and returns True only for a reply
	''' of exactly 10 characters, confirmed by a message box. A failed send returns False and sets
	''' GotNoAnswer only when retinfo came back as EVENT_NO_DATA. A reply of any other length is
	''' shown to the user and also returns False.
	''' </summary>
	Public Function ELSPro_Authenticate(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String, ByRef GotNoAnswer As Boolean) As Boolean
		Dim cmd2 As String
		Dim retinfo As String
		Dim [using] As String

		' The 400 ms pause comes before any setup, so it also precedes the wake-up handling in
		' Send_STKCom4.
		Pause(400)
		'
		cmd2 = DC_CMD_ELS_PRO_SENDAUTHENT
		retinfo = ""
		GotNoAnswer = False
		'
		domcom4.Set_AnlagenDevice(3, PDA_SERIAL_NR)
		domcom4.Set_EpromAddr(5, -1)
		domcom4.Set_EpromHexBuf(DeviceTyp & DeviceSNr)

		' GotNoAnswer is set only when Send_SoltedorComX reported EVENT_NO_DATA, meaning the retries
		' timed out. Other failures leave it False.
		If Not Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, cmd2, -1, retinfo) Then
			' The serial-number check that ELSPro_Login switches off is switched back on here only
			' when the send fails; on success it is left as it was.
			domcom4.PRO_DisableSNrCheck = False
			DisplayDebug("Command: R (SendAuthent) failed.!", True)
			If retinfo = EVENT_NO_DATA Then
				GotNoAnswer = True
			End If
		ElseIf retinfo.Length <> 10 Then
			[using] = USINGX.using1S("Command: R (SendAuthent) failed with wrong ReturnData: #.!", ELS_CONSTS_FCTS.AddChr34(retinfo))

			DisplayDebug([using], True)
			MsgBox1([using], MsgBoxStyle.Exclamation)
			ELSPro_Authenticate = False
		Else
			MsgBox1(Translation.Translate("txtAuthentificationOk") & ".", MsgBoxStyle.Information)
			ELSPro_Authenticate = True
		End If
    End Function

	''' <summary>
	''' Logs into an ELS device in two steps and returns True only if both succeed. First the serial
	''' query runs with domcom4's serial check off. Then characters 11 to 18 of its reply are sent
	''' as payload of the key request. A 32-character key that is not all zeros is stored so later
	''' ELS commands use it, and GotNoAnswer is set only when the first step ends with
	''' EVENT_NO_DATA.
	''' </summary>
	Public Function ELSPro_Login(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String, ByRef GotNoAnswer As Boolean) As Boolean
		Dim cmd2 As String
		Dim data As String
		Dim [using] As String

		cmd2 = DC_CMD_ELS_GETSERIALNO
		data = ""
		GotNoAnswer = False
		'
		domcom4.Set_AnlagenDevice(3, PDA_SERIAL_NR)
		' Stays off after a successful login; only a failed first step turns it back on.
		domcom4.PRO_DisableSNrCheck = True
		domcom4.Set_EpromAddr(5, -1)
		domcom4.Set_EpromHexBuf(DeviceTyp & DeviceSNr)

		If Not Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, cmd2, -1, data) Then
			domcom4.PRO_DisableSNrCheck = False
			DisplayDebug("Command: N (GetSerialNo) failed.!", True)
			If data = EVENT_NO_DATA Then
				GotNoAnswer = True
			End If
		Else
			' data serves as both reply buffers, so the serial reply is cut into the payload here
			' before the key request overwrites data.
			cmd2 = DC_CMD_ELS_PRO_GETAESKEY
			domcom4.Set_EpromAddr(4, -1)
			' If the serial reply is shorter than 11 characters, Mid returns an empty payload.
			domcom4.Set_EpromHexBuf(Mid(data, 11, 8))

			If Not Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, cmd2, -1, data) Then
				DisplayDebug("Command: O (GetAESKey) failed.!", True)
			ElseIf data.Length <> 32 OrElse data = ELS_CONSTS_FCTS.StringS("0", 32) Then
				[using] = USINGX.using1S("Command: O (GetAESKey) failed with wrong ReturnData: #.!", ELS_CONSTS_FCTS.AddChr34(data))

				DisplayDebug([using], True)
				MsgBox1([using], MsgBoxStyle.Exclamation)
			Else
				' The key goes into all three holders, so the domcom4 packet builder, the copy
				' used by Send_SoltedorComX and the stick agree.
				domcom4.PRO_SetAESKeyBuf32(data, False)
				PRO_AESKey32 = data
				stkcom4.AESKey32 = PRO_AESKey32
				ELSPro_Login = True

			End If

		End If

    End Function

	''' <summary>
	''' Creates the domcom4 and domcom5e objects and returns True. Any error jumps to L1, which
	''' names the object being created in a German or English message box and exits with False.
	''' stkcom4 is set to Nothing so that Send_SoltedorComX builds a new stick object, linked to
	''' this domcom5e, on the next RF or USB send.
	''' </summary>
	Public Function Create_SoltedorCom() As Boolean
		On Error GoTo L1
		Dim objectNameX As String
		Dim objectFileX As String
		Dim description As String

		' objectNameX and objectFileX are set before each creation so the error message names the
		' object that failed.
		objectNameX = "domcom4"
		objectFileX = "domcom4.dll"
		domcom4 = New domcom4.domcom()

		objectNameX = "domcom5e"
		objectFileX = "domcom5e.dll"
		domcom5e = New domcom5e.domcom()
		domcom5e.Set_SourceDevice(1, -1)
		domcom5e.ScrollLockEnabled = DO_DEBUGMODE
		domcom5e.DebugMode = DO_DEBUGMODE

		stkcom4 = Nothing
		Return True

L0:
		Exit Function
L1:
		description = Err.Description

		If LG_GR Then
			MsgBox1(USINGX.using2S("Objekt: '#' (#) konnte nicht geladen werden.!", objectNameX, objectFileX) &
			vbNewLine & "(" & description & ")", MsgBoxStyle.Exclamation)
		Else
			MsgBox1(USINGX.using2S("Object: '#' (#) could not be loaded.!", objectNameX, objectFileX) &
			vbNewLine & "(" & description & ")", MsgBoxStyle.Exclamation)
		End If
		' Resume L0 clears the error state before leaving; the return value stays at its default
		' False.
		Resume L0
    End Function

	''' <summary>
	''' Decrypts a 32-character key with AES128.Decrypt4_32 using ELS2Key. The key is read once and
	''' kept in the Static key0 for all later calls.
	''' </summary>
	Public Function DecryptELS2(ByVal AESKey32 As String) As String
		Static key0 As String = ""
		Dim Key_O As New AES128()
		Dim DeviceAESKey32 As String

		If key0 = "" Then
			key0 = Key_O.ELS2Key
		End If

		DeviceAESKey32 = Key_O.Decrypt4_32(AESKey32, key0)
		Key_O = Nothing

		Return DeviceAESKey32

	End Function

    '   *************************************************************

	Public Sub TimeoutMessage(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String)
		' Shows a timeout message, in German or English by LG_GR, below the device header from
		' Build_SendDeviceDesc.
		Dim [using] As String
		If LG_GR Then
			[using] = "Zeitüberschreitung (Daten-Kommunikation).!" & vbNewLine &
			"(Authentifizierung ok.?)"
		Else
			[using] = "Timeout (data communication).!" & vbNewLine &
			"(Authentication ok.?)"
		End If

		Dim info As String = Build_SendDeviceDesc(DeviceTyp, DeviceSNr, DeviceDesc)
		info = info & [using]
		If LG_GR Then
			MsgBox1(info, MsgBoxStyle.Exclamation, "ELS-KOMMUNIKATION")
		Else
			MsgBox1(info, MsgBoxStyle.Exclamation, "ELS-COMMUNICATION")
		End If
	End Sub

	''' <summary>
	''' Builds the header for device message boxes: type and serial joined as "type.serial" fill the
	''' translated txt_Device template together with the trimmed description, and two line breaks
	''' leave a blank line before the message text.
	''' </summary>
	Private Function Build_SendDeviceDesc(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String) As String
		Dim deviceTypSNr As String = USINGX.using2S("#.#", DeviceTyp, DeviceSNr)

		Return USINGX.using2S(Translation.Translate("txt_Device"), Trim(DeviceDesc), deviceTypSNr) & vbNewLine & vbNewLine
	End Function

	''' <summary>
	''' Measures elapsed milliseconds: action 1 stores the current tick count in a Static and
	''' returns 0, and any other action returns now minus that start, so start 1000 and now 1250
	''' give 250. If the tick count has wrapped so the difference is negative, the current tick
	''' count itself is returned.
	''' </summary>
	Private Function SendTimer1(ByVal action As Integer) As Integer
		Static SendTimer As Integer
		Dim actTime As Integer
		Dim calTime As Integer

		If action = 1 Then
			SendTimer = Get_TickCount() ' // Start
		Else
			actTime = Get_TickCount() ' // Calculate
			calTime = actTime - SendTimer
			If calTime < 0 Then ' // Da es einen Overflow (cf. Q172338) nach ca. 25 Tagen gibt, muß daher kontrolliert werden.!
				calTime = actTime
			End If
			SendTimer1 = calTime
		End If
    End Function

	''' <summary>
	''' Entry point for one command. While DC_Busy is set it only puts a message in retinfo and
	''' returns False. Otherwise it clears DC_CancelRequest and LastDCReturnCode and calls
	''' Send_SoltedorComX. After DC_Busy is set, every exit clears it again, including the error
	''' path.
	''' </summary>
	Public Function Send_SoltedorCom(ByVal DeviceTyp As String, ByVal DeviceSNumber As String, ByVal DeviceDesc As String, ByVal cmd As String, ByVal BlockNr As Integer, ByRef retinfo As String) As Boolean
		If DC_Busy Then
			' // wärend SoltedorCom auf ein Responce war illegaler aufruf von SoltedorCom
			' // dürfte ein COM Port problem geben.
			retinfo = "<Send_SoltedorCom() already in use.!>"
		Else
			DC_CancelRequest = False
			DC_Busy = True
			LastDCReturnCode = 0
			On Error GoTo L2
			'
			Send_SoltedorCom = Send_SoltedorComX(DeviceTyp, DeviceSNumber, DeviceDesc, cmd, BlockNr, retinfo)
			'
			Select Case cmd
			Case DC_CMD_MIFARE_Set_RoutingEntry
			Case Else
				' retinfo equal to "2000000B" leads, for RF devices, to a device broadcast and, if
				' the answering device matches the target's type and serial, one more send. A
				' failed broadcast or a different device ends with False and empty retinfo.
				If retinfo = "2000000B" And IfRFDeviceForDeviceType(DeviceTyp) Then
					retinfo = ""
					If Not Handle_DeviceBroadcast4(DeviceTyp, DeviceSNumber, ELS_CONSTS_FCTS.StringS("0", 24), True) Then GoTo L1
					With xBroadcastData
						' The broadcast field holds the two-character type followed by the serial,
						' so the target matches only if both parts are equal.
						If Mid(._02_DEVICE_TYP_SNR, 1, 2) <> DeviceTyp OrElse Mid(._02_DEVICE_TYP_SNR, 3) <> DeviceSNumber Then
							retinfo = ""
							GoTo L1
						End If
						Send_SoltedorCom = Send_SoltedorComX(DeviceTyp, DeviceSNumber, DeviceDesc, cmd, BlockNr, retinfo)
					End With
				End If
				' This code text is not passed back to the caller, either for USB devices or when
				' the repeat returned it again.
				If retinfo = "2000000B" Then
					retinfo = ""
				End If
			End Select
			'
			DC_Busy = False
        End If
        Exit Function
' Any raised error, including the ones raised in Send_SoltedorComX and Send_STKCom4, ends up here. The
' error is shown, retinfo is cleared and the result stays False.
L2:
        Display_ErrMsg(Err, "domcom", "Send_SoltedorCom", DeviceDesc, False)
        retinfo = ""
        Resume L1
L1:
        DC_Busy = False
    End Function

	''' <summary>
	''' Sends one command and loops back to L3 on retryable return codes, each kind with its own
	''' counter, so one call may make several sends. Non-empty retinfo after the Select is an error:
	''' it is shown with the device header and the result is False. Empty retinfo means success:
	''' retinfo takes the reply data from Show2 and the result is True. Unknown device types raise
	''' error 5, and the -999 code and cancellation exit with False and no message.
	''' </summary>
	Public Function Send_SoltedorComX(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String, ByVal cmd2 As String, ByVal BlockNr As Integer, ByRef retinfo As String) As Boolean
		Dim retcode As Integer
		Dim Show2 As String = ""
		Dim [using] As String
		' Send_STKCom4 raises this timeout for its own send when the packet builder reports a
		' larger value.
		Dim timeout2 As Integer = 1000 ' // Timeout in ms
		Dim new_dcmd As String
		Dim bCmd As Byte
		Dim would2D As Boolean
		Dim wouldUSB As Boolean

		Dim i_AuswertefehlerT2 As Boolean
		Dim i_KeinSerienbytET1 As Integer

		Dim z As Integer
		Dim i_KeyNotFoundET2X As Integer
		Dim i_KeinSerienbytET2 As Integer

		Dim temp_Byte As Byte
		Dim temp_dint As Integer
		Dim temp_dcmd As String
		Dim auswertefehlerAW2 As Integer

        retinfo = ""
		' For example, "R8°" keeps "R" and, because its second character is "8", sets bit 7: 82 Or
		' 128 = 210, while "O°" keeps just "O".
		If cmd2.Length >= 2 Then

			Select Case cmd2
			Case DC_CMD_ELS_PRO_GETDOMPRODDATA
				new_dcmd = Chr(178)
			Case DC_CMD_ELS_PRO_GETDOMPRODDATA_SC
				new_dcmd = Chr(181)
			Case Else
				new_dcmd = Mid(cmd2, 1, 1)
				If Mid(cmd2, 2, 1) = "8" Then ' // cmd="M/8"
					new_dcmd = Chr(Asc(new_dcmd) Or &H80) ' // modify cmd(bit(7)) to 1
				End If
			End Select

		Else
			new_dcmd = cmd2
		End If
        '
        If IfRFDeviceForDeviceType(DeviceTyp) Then
            would2D = True
        ElseIf IfUSBDeviceForDeviceType(DeviceTyp) Then
            wouldUSB = True
        Else
            [using] = USINGX.using1S("Unknown device type: #.!", DeviceTyp)
            Err.Raise(5, , [using])
        End If

        With domcom4
            ' THK_AESCount is reset once per call, not on each retry.
            .THK_AESCount = 0

L3:         ' // loop
            ' Cancellation is checked before every attempt, including retries; leaving here
            ' returns False without a message.
            If DC_CancelRequest Then
                Exit Function
            End If
            '
            If DO_DEBUGMODE Then
                DisplayDebug2(ELS_CONSTS_FCTS.StringS("-", 150), Color.Black, True)
                If BlockNr = -1 Then
                    DisplayDebug("Command: " & cmd2 & " ..........", True)
                Else
                    DisplayDebug("Command: " & cmd2 & " {" & BlockNr & "} ..........", True)
                End If
                If would2D Then
                Else
                    Call SendTimer1(1) ' // Start Send timer
                End If
            End If
            '
            temp_Byte = valHexStrB(DeviceTyp) ' // DeviceType (ELS/Arm)
            temp_dint = valHexStrI(DeviceSNr)
            '
            If would2D Or wouldUSB Then
                [using] = ""
                ' The RF object is created on first use and shared with domcom5e. Create_SoltedorCom
                ' sets it to Nothing, so the next send builds a new one.
                If stkcom4 Is Nothing Then
                    stkcom4 = New STKCom4.STKCom4Dll()
                    domcom5e.RF_Object = stkcom4
                End If
                If would2D Then
                    If stkcom4.PortName = "" Then
                        If Not stkcom4.FindPortNameAndOpen([using]) Then
                            Err.Raise(200, , Translation.Translate("txt_RFStickNotFound")) ' // Error:200 (cf. STK_ERROR_NOT_INITIALIZED)
                        End If
                    End If ' // end-if ..( stkcom4.PortName ..
                End If ' // end-if ..( would2D ..
                ' The protocol decides the path: ELS goes through Send_STKCom4, Mifare through
                ' domcom5e.Send_Command, and a device with no protocol raises error 200.
                Select Case GetProtocolForDeviceType(DeviceTyp)
                Case Enums.CommunicationProtocol.ELS
                    bCmd = CByte(Asc(new_dcmd) And &HFF)
                    temp_dcmd = cmd2
                    Select Case temp_dcmd
                    ' The serial query, key request, authentication and production data commands
                    ' use the key from AES128.ProKey, because the session key exists only after
                    ' ELSPro_Login's key request has succeeded. The production data commands also
                    ' load that key into domcom4.
                    Case "N", DC_CMD_ELS_PRO_GETAESKEY, DC_CMD_ELS_PRO_SENDAUTHENT, DC_CMD_ELS_PRO_GETDOMPRODDATA, DC_CMD_ELS_PRO_GETDOMPRODDATA_SC
                        Dim key0_O As New AES128()
                        stkcom4.AESKey32 = ELS_CONSTS_FCTS.StringToHex2x(key0_O.ProKey(False), False)
                        If cmd2 = DC_CMD_ELS_PRO_GETDOMPRODDATA OrElse cmd2 = DC_CMD_ELS_PRO_GETDOMPRODDATA_SC Then ' // fix new firmwares has different cmd byte
                            domcom4.PRO_SetAESKeyBuf32(stkcom4.AESKey32, False) ' // fix new firmware
                        End If
                        key0_O = Nothing
                    Case Else ' // DefaultELSKEY
                        ' All other ELS commands use the session key, so they need a prior
                        ' successful ELSPro_Login.
                        stkcom4.AESKey32 = PRO_AESKey32
                        domcom4.PRO_SetAESKeyBuf32(PRO_AESKey32, False)
                    End Select
                    retcode = Send_STKCom4(temp_Byte, temp_dint, bCmd, cmd2, BlockNr, timeout2, Show2)
                    LastDCReturnCode = retcode
                Case Enums.CommunicationProtocol.Mifare
                    Select Case cmd2
                    Case DC_CMD_MIFARE_GETDOMPRODDATA
                        bCmd = 81
                    Case DC_CMD_MIFARE_GETDOMPRODDATA_SC
                        bCmd = 57
                    Case DC_CMD_MIFARE_SETTZI
                        bCmd = 231
                    Case DC_CMD_MIFARE_SETDATETIME
                        bCmd = 131
                    Case DC_CMD_MIFARE_GETDEVICEPARA
                        bCmd = 176
                    Case DC_CMD_MIFARE_SETDEVICEPARA
                        bCmd = 175
                    Case DC_CMD_MIFARE_GETSPECIAL_WeeklyShedules
                        bCmd = 162
                    Case DC_CMD_MIFARE_SETSPECIAL_WeeklyShedules
                        bCmd = 161
                    Case DC_CMD_MIFARE_GETVERSION
                        bCmd = 85
                    Case DC_CMD_MIFARE_GETBATTERYDATA
                        bCmd = 177
                    Case DC_CMD_MIFARE_GETCARDS
                        bCmd = 134
                    Case DC_CMD_MIFARE_DELETEALLKEYS
                        bCmd = 136
                    Case DC_CMD_MIFARE_SETTRANSPONDER
                        bCmd = 133
                    Case DC_CMD_MIFARE_GETDATETIME
                        bCmd = 132
                    Case DC_CMD_MIFARE_GETTZI
                        bCmd = 232
                    Case DC_CMD_MIFARE_DELETE_DailyShedules
                        bCmd = 147
                    Case DC_CMD_MIFARE_SET_DailyShedules
                        bCmd = 144
                    Case DC_CMD_MIFARE_DELETE_WeeklyShedules
                        bCmd = 142
                    Case DC_CMD_MIFARE_SET_WeeklyShedules
                        bCmd = 139
                    Case DC_CMD_MIFARE_DELETE_Vacations
                        bCmd = 152
                    Case DC_CMD_MIFARE_SET_Vacations
                        bCmd = 149
                    Case DC_CMD_MIFARE_EVTXMODE
                        bCmd = 159
                    Case DC_CMD_MIFARE_EventCNT
                        bCmd = 246
                    Case DC_CMD_MIFARE_ReadEvents
                        bCmd = 245
                    Case DC_CMD_MIFARE_GET_SPEZIAL_TRANSPONDER
                        bCmd = 189
                    Case DC_CMD_MIFARE_SET_SPEZIAL_TRANSPONDER
                        bCmd = 188
                    Case DC_CMD_MIFARE_RESET_TO_FACTORY_DEFAULT
                        bCmd = 206
                    Case DC_CMD_MIFARE_SEARCH_ALIVE
                        bCmd = 98
                    Case DC_CMD_MIFARE_Set_RoutingEntry
                        bCmd = 107
                    Case DC_CMD_MIFARE_Get_RoutingEntry
                        bCmd = 108
                    Case DC_CMD_MIFARE_ClassicTransponder_ReadData
                        bCmd = 240
                    Case DC_CMD_MIFARE_ClassicTransponder_WriteData
                        bCmd = 236
                    Case DC_CMD_MIFARE_ClassicTransponder_Read
                        ' Presetting the counter to 3 on the first pass means that one -5 timeout
                        ' already exceeds MAX_TIMEOUT1_RETRY. This command is therefore sent only
                        ' once and, on timeout, fails without a message box.
                        If i_KeinSerienbytET1 = 0 Then
                            i_KeinSerienbytET1 = 3
                        End If
                        bCmd = 233
                    Case DC_CMD_MIFARE_GET_SF_Div
                        bCmd = 165
                    Case DC_CMD_MIFARE_SET_SF_Div
                        bCmd = 164
                    Case DC_CMD_MIFARE_Get_ExtReader
                        bCmd = 249
                    Case DC_CMD_MIFARE_Set_ExtReader
                        bCmd = 248
                    Case DC_CMD_MIFARE_GETSPECIAL_Times
                        bCmd = 174
                    Case DC_CMD_MIFARE_SETSPECIAL_Times
                        bCmd = 173
                    Case Else
                    End Select
                    If IfRFDeviceForDeviceType(DeviceTyp) Then
                        would2D = True
                    ElseIf IfUSBDeviceForDeviceType(DeviceTyp) Then
                        wouldUSB = True
                    End If
                    ' The route flags are set again from the device type, so domcom5e is told
                    ' whether to send over RF or USB.
                    retcode = domcom5e.Send_Command(temp_Byte, temp_dint, bCmd, cmd2, timeout2, False, False, False, wouldUSB, would2D, Show2)
                    If DO_DEBUGMODE Then
                        DisplayDebug("Command: " & cmd2 & " - rc: " & retcode & " - data: " & ELS_CONSTS_FCTS.AsciiStr(Show2), True)
                        DisplayDebug("SendBuf: " & domcom5e.Get_SendBufDebug(), True)
                        DisplayDebug("RecvBuf: " & domcom5e.Get_RecvBufDebug(), True)
                        If retcode <> 0 And retcode <> -4 Then beepZ()
                    End If
                    LastDCReturnCode = retcode
                Case Enums.CommunicationProtocol.None
                    Err.Raise(200, , Translation.Translate("txt_CommunicationProtocolNotFound")) ' // Error:200 (cf. STK_ERROR_NOT_INITIALIZED)
                Case Else
                End Select
            Else
                retcode = domcom4.Send_Command(temp_Byte, temp_dint, new_dcmd, BlockNr, 0, timeout2, 0, False, True, False, False, False, Show2)
                If DO_DEBUGMODE Then
                    DisplayDebug("Command: " & cmd2 & " - rc: " & retcode & " - data: " & ELS_CONSTS_FCTS.AsciiStr(Show2), True)
                    DisplayDebug("SendBuf: " & domcom4.Get_SendBufDebug(), True)
                    If would2D Then
                        DisplayDebug("RecvBuf: " & domcom4.Get_RecvBufXDebug(), True)
                    Else
                        DisplayDebug("RecvBuf: " & domcom4.Get_RecvBufDebug(), True)
                    End If
                    If retcode <> 0 And retcode <> -4 Then beepZ()
                End If
            End If
            ' After a send, a cancel request ends the call only for an error code; 0 and -4 are
            ' still handled normally.
            If DC_CancelRequest Then
                If retcode <> -4 Then
                    If retcode <> 0 Then
                        Exit Function
                    End If
                End If
            End If
            ' -11 counts as a timeout for every command except Set_RoutingEntry, which reaches the
            ' -11 case below and succeeds with its data.
            If retcode = -11 Then ' // Antwortet:"OK" also ok was Antwort
                If cmd2 <> DC_CMD_MIFARE_Set_RoutingEntry Then
                    retcode = -5
                End If
            End If
            Select Case retcode
            ' Send_STKCom4 returns -999 when the wake-up broadcast fails; the call ends with False
            ' and no message.
            Case Is = -999
                Send_SoltedorComX = False ' // Ende,!!!, if .xComm is not initialized.!
                Exit Function
            Case Is = -9
                If would2D Then
                    retinfo = "STKCom4.STKCom4Dll not initialized.!"
                Else
                    retinfo = "domcom.xComm not initialized.!"
                End If
            Case Is = -8
                ' Only non-RF sends retry an interpretation error, up to MAX_AUSWERT2_RETRY times
                ' with a 400 ms pause. The retry is marked so that a later timeout message
                ' mentions it.
                If Not would2D Then
                    auswertefehlerAW2 = auswertefehlerAW2 + 1
                    If auswertefehlerAW2 <= MAX_AUSWERT2_RETRY Then

                        Pause(400)
                        i_AuswertefehlerT2 = True
                        GoTo L3 ' // Repeat.!
                    End If
                End If
                retinfo = Translation.Translate("txt_CmdInterpretionError")
                If DO_DEBUGMODE Then
                    If Show2 <> "" Then
                        retinfo = retinfo & vbNewLine & vbNewLine & "(" & Show2 & ")"
                    End If
                End If
            Case Is = -5
                Select Case cmd2
                ' For reset to factory default and Set_RoutingEntry a timeout counts as success:
                ' the result is True and retinfo is EVENT_NO_DATA, with no retries.
                Case DC_CMD_MIFARE_RESET_TO_FACTORY_DEFAULT
                    retinfo = EVENT_NO_DATA
                    Send_SoltedorComX = True
                    Exit Function
                Case DC_CMD_MIFARE_Set_RoutingEntry
                    retinfo = EVENT_NO_DATA
                    Send_SoltedorComX = True
                    Exit Function
                Case Else
                    ' Other commands are retried up to MAX_TIMEOUT1_RETRY times with 400 ms
                    ' pauses. Stick errors from Send_STKCom4 have already paused 400 ms, so each
                    ' of those retries waits about 800 ms.
                    i_KeinSerienbytET1 = i_KeinSerienbytET1 + 1
                    If i_KeinSerienbytET1 <= MAX_TIMEOUT1_RETRY Then
                        Pause(400)
                        GoTo L3 ' // Repeat.!
                    End If
                    Select Case cmd2
                    ' For authentication and the serial query, exhausted retries return
                    ' EVENT_NO_DATA with no message, which ELSPro_Authenticate and ELSPro_Login
                    ' turn into GotNoAnswer.
                    Case DC_CMD_ELS_PRO_SENDAUTHENT, "N"
                        retinfo = EVENT_NO_DATA
                        Send_SoltedorComX = False
                        Exit Function
                    End Select
                    If cmd2 = DC_CMD_MIFARE_ClassicTransponder_Read Then
                        Send_SoltedorComX = False
                        Exit Function
                    End If
                    ' The message says whether an interpretation error was retried earlier in this
                    ' call.
                    If i_AuswertefehlerT2 Then
                        If LG_GR Then
                            retinfo = "Zeitüberschreitung (Daten-Kommunikation) mit Auswerte" & "fehler.!"
                        Else
                            retinfo = "Timeout (data communication) with interpretion" & " error.!"
                        End If
                    Else
                        If LG_GR Then
                            retinfo = "Zeitüberschreitung (Daten-Kommunikation).!"
                        Else
                            retinfo = "Timeout (data communication).!"
                        End If
                    End If
                    If DO_DEBUGMODE Then
                        If Show2 <> "" Then
                            retinfo = retinfo & vbNewLine & vbNewLine & "(" & Show2 & ")"
                        End If
                    End If
                End Select
            Case Is = -4
                ' -4 is a reply without data and counts as success. retinfo then takes Show2,
                ' which Send_STKCom4 leaves empty in this case.
                retinfo = ""
            Case Is = -3
                ' Up to MAX_AUSWERT1_RETRY immediate repeats, without a pause.
                z = z + 1
                If z <= MAX_AUSWERT1_RETRY Then
                    i_AuswertefehlerT2 = True
                    GoTo L3 ' // Repeat.!
                End If
                If LG_GR Then
                    retinfo = "Auswertefehler in den empfangenen Daten.!"
                Else
                    retinfo = "Interpretion error in the received data.!"
                End If
                If DO_DEBUGMODE Then
                    If Show2 <> "" Then
                        retinfo = retinfo & vbNewLine & vbNewLine & "(" & Show2 & ")"
                    End If
                End If
            Case Is = -2
                ' Without "[0]" in Show2 the fourth -2 gives up. With "[0]", every fourth -2
                ' raises the outer counter and restarts the inner one, so the call gives up on the
                ' sixteenth -2 it sees.
                i_KeyNotFoundET2X = i_KeyNotFoundET2X + 1
                If i_KeyNotFoundET2X > 3 Then
                    If Show2 = "[0]" Then
                        i_KeinSerienbytET2 = i_KeinSerienbytET2 + 1
                        If i_KeinSerienbytET2 > 3 Then
                            GoTo L9
                        End If
                        i_KeyNotFoundET2X = 0
                    Else
                        GoTo L9
                    End If
                End If
                GoTo L3 ' // Repeat.!
L9:
                If i_AuswertefehlerT2 Then
                    If LG_GR Then
                        retinfo = "Zeitüberschreitung auf Datenabfrage mit Auswertefehler.!"
                    Else
                        retinfo = "Time overflow on data request with interpretion error.!"
                    End If
                ElseIf LG_GR Then
                    retinfo = "Zeitüberschreitung auf Datenanfrage.!"
                Else
                    retinfo = "Time overflow on data request.!"
                End If
                If DO_DEBUGMODE Then
                    If Show2 <> "" Then
                        retinfo = retinfo & vbNewLine & vbNewLine & "(" & Show2 & ")"
                    End If
                End If
            Case Is = -1
                retinfo = USINGX.using1S("INTERNAL ERROR: Command: '#' has not been found in 'DOMCOM'.!", cmd2)
                If DO_DEBUGMODE Then
                    If Show2 <> "" Then
                        retinfo = retinfo & vbNewLine & vbNewLine & "(" & Show2 & ")"
                    End If
                End If
            Case Is = 0
                retinfo = ""
            Case Is = 1
                If LG_GR Then
                    retinfo = "Antwortet mit Fehlercode: 1.!"
                Else
                    retinfo = "Error code: 1 received.!"
                End If
            Case Is = 2
                If LG_GR Then
                    retinfo = "Antwortet mit Fehlercode: 2.!" & vbNewLine &
                    "(Datenübernahme nicht möglich.!)" ' // Gerät gekaput
                Else
                    retinfo = "Error code: 2 received.!" & vbNewLine &
                    "(Data transfer not possible.!)" ' // Gerät gekaput
                End If
            Case -11
                retinfo = ""
            Case Else
                retinfo = "Unknown ReturnCode: " & retcode & " received from domcom.Send_Command()."
            End Select
            '
            If retinfo <> "" Then
                Dim info As String = Build_SendDeviceDesc(DeviceTyp, DeviceSNr, DeviceDesc)
                info = info & retinfo
                If LG_GR Then
                    MsgBox1(info, MsgBoxStyle.Exclamation, "ELS-KOMMUNIKATION")
                Else
                    MsgBox1(info, MsgBoxStyle.Exclamation, "ELS-COMMUNICATION")
                End If
            Else
                retinfo = Show2
                Send_SoltedorComX = True
            End If
        End With
    End Function

	''' <summary>
	''' Marks now as the last RF exchange, so a Send_STKCom4 within the next 2500 ms skips the
	''' wake-up broadcast.
	''' </summary>
	Public Sub Set_LastRFTickCount4()
		LastRFTickCount4 = Get_TickCount()
	End Sub

	''' <summary>
	''' Sends one ELS command over the RF stick and returns the code that Send_SoltedorComX
	''' interprets: 0 with decoded data in xdata, -4 for an empty reply, and 2 for a device error
	''' byte or stick code 30001005. It returns -5 for retryable stick errors and -999 when the
	''' wake-up broadcast fails. Other stick errors and failed sync word writes raise error 200,
	''' which reaches Send_SoltedorCom's handler.
	''' </summary>
	Private Function Send_STKCom4(ByVal dTypB As Byte, ByVal dSNrI As Integer, ByVal bCmd As Byte, ByVal cmd2 As String, ByVal BlockNr As Integer, ByVal timeout2 As Integer, ByRef xdata As String) As Integer

		Dim sBuf(255) As Byte
		Dim rBuf(255) As Byte
		Dim bReplyBit As Byte
		Dim PackReadTimeOut As Integer
		Dim SyncByte As Integer

		Dim SBFlags As Integer
		'
		Dim wasWakeUpCard As Boolean
		Dim dSNr As String

		Dim PackLen0 As Integer
		Dim HexErrNr8 As String
		Dim HexErrNr8Org As String
		Dim errnum As Integer
		Dim DeviceTyp As String

		Dim Actual2ndSyncWord As UShort
		Dim actErrcode As UInteger

		xdata = ""
		DeviceTyp = hex0(dTypB, 2)
		dSNr = hex0(dSNrI, 8)
		'
		Select Case cmd2
		Case DC_CMD_ELS_PRO_GETDOMPRODDATA_SC
			wasWakeUpCard = False ' // If the module works in multiple env, then homogen the trace
		Case Else
			wasWakeUpCard = True
		End Select
		If Get_TickCount() - LastRFTickCount4 < 2500 Then ' // 14-02-2007
			wasWakeUpCard = False ' // If the module works in multiple env
		End If
		' The wake-up uses &HFFFF as sync word; otherwise the stored DestSyncWord is used. The
		' stick is rewritten only when its current word differs.
		If wasWakeUpCard Then
			SyncByte = &HFFFF ' // just for the time we are using a mobile(broadcast) for initialize the module.
		Else
			SyncByte = DestSyncWord
		End If
		Actual2ndSyncWord = SyncByte And &HFFFF
		If stkcom4.ReadSyncWordX() <> Actual2ndSyncWord Then
			stkcom4.WriteSyncWord(Actual2ndSyncWord, actErrcode)
			If actErrcode <> 0 Then
				Err.Raise(200, , "stkcom4.WriteSyncWord(0x" & hex0(SyncByte, 4) &
				") returned error: 0x" & Hex(actErrcode)) ' // Error:200 (cf. STK_ERROR_NOT_INITIALIZED)
			End If
		End If
		If wasWakeUpCard Then
			' The broadcast supplies the device's sync word, which is saved in DestSyncWord and
			' written to the stick. The command packet and later calls within 2500 ms then reach
			' that device without a new broadcast.
			If Not Handle_DeviceBroadcast4(DeviceTyp, dSNr, ELS_CONSTS_FCTS.StringS("0", 24), True) Then
				Send_STKCom4 = -999
				Exit Function
			End If
			With xBroadcastData
				SyncByte = ._12_SYNCWORD
			End With
			DestSyncWord = SyncByte
			Actual2ndSyncWord = SyncByte And &HFFFF
			stkcom4.WriteSyncWord(Actual2ndSyncWord, actErrcode)
			If actErrcode <> 0 Then
				Err.Raise(200, , "stkcom4.WriteSyncWord(0x" & hex0(SyncByte, 4) &
				") returned error: 0x" & Hex(actErrcode)) ' // Error:200 (cf. STK_ERROR_NOT_INITIALIZED)
			End If
			' The authentication command waits another 400 ms after the wake-up, on top of the
			' pause in ELSPro_Authenticate.
			If cmd2 = DC_CMD_ELS_PRO_SENDAUTHENT Then
				Pause(400)
			End If
			'
			wasWakeUpCard = False
		End If
		LastRFTickCount4 = Get_TickCount()
		'
		domcom4.Build_PRO_RFCommand(dTypB, dSNrI, bCmd, BlockNr, SyncByte, sBuf, bReplyBit, PackReadTimeOut, SBFlags)

		' A value from the packet builder that is larger than the caller's timeout replaces it.
		If SBFlags > timeout2 Then timeout2 = SBFlags
		' sBuf(0) holds the packet length without itself, so a value of 20 there sends 21 bytes.
		PackLen0 = sBuf(0) + 1
		If stkcom4.SendCmdPacket(255, sBuf, PackLen0, actErrcode, rBuf, timeout2, wasWakeUpCard, bReplyBit, PackReadTimeOut) = False Then
			' Hex drops leading zeros, so a small code such as &H80 appears as "80"; only 8-digit
			' codes reach the family check below.
			HexErrNr8 = Hex(actErrcode)
			Select Case HexErrNr8
			' These stick errors are returned as -5 (timeout), after a 400 ms pause, so
			' Send_SoltedorComX retries them.
			Case "80", "20000005", "20000006", "20000009", "2000000A", "2000000B", "2000004A", "2000E01D", "3000101E", "2000A006"
				DisplayDebug2(USINGX.using2S("ErrorCode: # # received.!", HexErrNr8, STKCom_Error(HexErrNr8, True)), Color.Red, True)
				Pause(400)
				Send_STKCom4 = -5
				Exit Function
			Case "30001005"
				DisplayDebug2(USINGX.using1S("ErrorCode: # received.!", HexErrNr8), Color.Red, True)
				Send_STKCom4 = 2
				Exit Function
			Case Else
				If HexErrNr8.Length = 8 Then
					Select Case Mid(HexErrNr8, 1, 6)
					Case "2000D0", "2000E0", "3000FF"
						HexErrNr8Org = HexErrNr8 ' // just for preserve(to display) original
						' Masking the last two digits lets one STKCom_Error entry cover a whole
						' code family, while the original code is kept for display: "2000D001"
						' shows as "ErrorCode: 2000D001 (STK_ERROR_PHY_ACK_TIMEOUT) received.!".
						Mid(HexErrNr8, 7, 2) = "XX"
						DisplayDebug2(USINGX.using2S("ErrorCode: # # received.!", HexErrNr8Org, STKCom_Error(HexErrNr8, True)), Color.Red, True)
						Pause(400)
						Send_STKCom4 = -5
						Exit Function
                        '
                    Case "300010" ' // 300010XX=Timeout in wait for Ack Get/Set/post Cmds.!
                        HexErrNr8Org = HexErrNr8 ' // just for preserve(to display) original
                        Mid(HexErrNr8, 7, 2) = "XX"
                        DisplayDebug2(USINGX.using2S("ErrorCode: # # received.!", HexErrNr8Org, STKCom_Error(HexErrNr8, True)), Color.Red, True)
                        Pause(400)
                        Send_STKCom4 = -5
                        Exit Function
                        '
                    End Select
                End If
                '
                If DO_DEBUGMODE Then
                    DisplayDebug("Command: " & cmd2 & " ..........", True)
                    DisplayDebug("SendBuf: " & domcom4.Get_SendBufDebug(), True)
                End If
                ' Any other stick code is not retried and ends the command through
                ' Send_SoltedorCom's error handler.
                Err.Raise(200, , "stkcom4.SendCmdPacket() returned error: 0x" & HexErrNr8)
            End Select
        Else  ' // SendCmdPacket succes.!
            LastRFTickCount4 = Get_TickCount()
        End If
        ' rBuf is read only after a successful SendCmdPacket; byte 1 holds the device error and
        ' byte 2 the data length.
        errnum = rBuf(1)
        If errnum <> 0 Then
            ' With the timestamp at 0, the 2500 ms shortcut applies next time only while the tick
            ' count itself is below 2500, so the next command normally wakes the device again.
            LastRFTickCount4 = 0
            Send_STKCom4 = 2
            Exit Function
        End If
        PackLen0 = rBuf(2)
        If PackLen0 > 0 Then
            xdata = domcom4.Build_PRO_RFReturnData(bCmd, rBuf, PackLen0)
            Send_STKCom4 = 0
        Else
            If DO_DEBUGMODE Then
                ' In debug mode the empty reply is still passed through Build_PRO_RFReturnData,
                ' and its result is discarded.
                domcom4.Build_PRO_RFReturnData(bCmd, rBuf, PackLen0)
            End If
            Send_STKCom4 = -4
        End If
    End Function

End Module
