Option Compare Text

Imports System.Text
Imports System.Threading
Imports skwcomm4
Imports skwsock5
Imports STKCom2

Public Class domcom
    ''' <summary>
    ''' Sendedaten (nur im DebugMode).
    ''' </summary>
    Public Event BeforeSendData(ByVal SendData As String)
    ''' <summary>
    ''' Vor dem Senden verworfene Empfangsdaten (nur im DebugMode).
    ''' </summary>
    Public Event BeforeSendData2(ByVal RecvData As String)
    ''' <summary>
    ''' Empfangene Daten (nur im DebugMode).
    ''' </summary>
    Public Event ReceivedData(ByVal RecvData As String)
    ''' <summary>
    ''' Diagnosemeldungen beim Empfang (nur im DebugMode).
    ''' </summary>
    Public Event ReceivedDataInfo(ByVal RecvDataInfo As String)

    ''' <summary>
    ''' - DIALOG_OK
    ''' - Rückgabe in retinfo, wenn ein Kommando ohne Daten bestätigt wurde
    ''' </summary>
    Public Const DIALOG_OK As String = "(Dialog: OK)"
    ''' <summary>
    ''' - DIALOG_NO_DATA
    ''' - Rückgabe in retinfo, wenn keine Antwort erwartet wird
    ''' </summary>
    Public Const DIALOG_NO_DATA As String = "(Dialog: NO_DATA)"


    Private Const TYP_ELS_MOBILE As Integer = &HFF
    Private Const TYP_ACM_24 As Integer = &H24
    Private Const TYP_ACM_2F As Integer = &H2F
    Private Const TYP_ACM_60 As Integer = &H60
    Private Const TYP_ACM_6F As Integer = &H6F
    Private Const TYP_PRO_50 As Integer = &H50
    Private Const TYP_PRO_5F As Integer = &H5F
    Private Const TYP_PRO_A3 As Integer = &HA3
    Private Const TYP_PRO_A4 As Integer = &HA4
    Private Const TYP_PRO_A5 As Integer = &HA5
    Private Const TYP_PRO_A6 As Integer = &HA6
    Private Const TYP_ACM_A7 As Integer = &HA7
    Private Const TYP_ACM_A8 As Integer = &HA8
    Private Const TYP_BSL_70 As Integer = &H70
    Private Const TYP_BSL_7F As Integer = &H7F

    Private Const TIMER_START As Integer = &H1
    Private Const TIMER_DONE As Integer = &H2

    Private _Comm_Object As xcomm
    Private _Socket_Object As xsock
    Private _RF_Object As STKCom2.STKCom2Dll
    Private _BLE_Dongle As belvara.SOLTEDORBleDongle
    Private _USB_Object As DOMHID.DeviceComm
    Private AES As AES128

    Private ACM_RFNM_SNr8Buf() As String
    Private ACM_RFNM_SharedKey64Buf() As String
    Private ACM_RFNM_SharedKeyCnt As Integer
    Private ACM_RFNM_SharedKeyIdx As Integer

    Private sendbuf(511) As Byte
    Private sendbufX(511) As Byte
    Private recvbuf(255) As Byte
    Private recvbufX(255) As Byte
    Private Data_dBuf(256) As Byte
    Private USB_buf() As Byte

    Private ACMComSettings As String = ""
    Private PROComSettings As String = ""
    Private ProtectorAESKey As String
    Private RFrecvData As String

    Private _LastSendData As String = ""
    Private _LastReceiveData As String = ""
    Private _LastSendInfoLen As Integer
    Private SourceSNr As Integer
    Private Data_dAdr As Integer
    Private SequenceNr As Integer

    Private _DLL_Mode As Integer
    Private _TestCmdWait As Integer

    Private _GenerateTestData As Boolean
    Private _CancelRequest As Boolean

    Private _RTI_AliveTime As Integer
    Private _RTI_Crypto As Byte
    Private _RTI_Signature As Byte
    Private _RTI_Rights As Byte
    Private _RTI_Interface As Byte
    Private _RTI_InterfaceData6 As String
    Private _RTI_SharedKey32 As String
    Private _RTI_PublicKey32 As String
    Private _RTI_NonceEnabled As Boolean
    Private _RTI_PacketCounter As Integer
    Private _RTI_AutoIncrPacketCounter As Boolean

    Private Crypto_Handheld As Boolean
    Private DestIsIP As Boolean
    Private DestIsRFStick As Boolean
    Private DestIsUSB As Boolean
    Private DestIsBLE As Boolean
    Private DestIsBLEDongle As Boolean
    Private IsACMDevice As Boolean
    Private IsProDevice As Boolean
    Private IsBslDevice As Boolean
    Private DisableProSNrCheck As Boolean

    Private ProTestModeEnabled As Boolean
    Private _TestMode2Enabled As Boolean
    Private _ScrollLockEnabled As Boolean
    Private _TestModeRandomCmd As Boolean
    Private _DebugMode As Boolean

    Private SFPDlg As Boolean
    Private SourceTyp As Byte
    Private Data_dLen As Byte

    Private _RF_SyncWord16 As Integer
    Private _RF_SendWithoutWOR As Boolean
    Private _RF_NoWaitNextPacket As Boolean
    Private _RF_SequenceNo As Byte
    Private _RF_SetNextReceiveOk As Boolean
    Private _RF_WaitSendPhyAck As Boolean

    Private _NextIsPacketRetry As Boolean
    Private sLastIPAddr As String = ""
    Private iLastIPPort As Integer
    Private _RequestDestinationIsLocalListener As Boolean
    Private _Use_ServiceSlave As Boolean

    Private _BluetoothLEGatewayIPAddress As String = "127.0.0.1"
    Private _BluetoothLEGatewaySetExternal As Boolean = False
    Private _BluetoothLEGatewayIPPort As Integer = 4711

    Private Declare Sub DoWait Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)
    Private Declare Function M16C_crc16 Lib "vbntsvc5.dll" (ByVal bInput As Byte, ByVal iCrc_buff As Short) As Short
    Private Declare Function CRC16_DataOnTransponder Lib "vbntsvc5.dll" (ByRef data_0 As Byte, ByVal len As Integer) As Short
    Private Declare Function CRC32 Lib "vbntsvc5.dll" (ByVal strHexString As String) As Integer
    Private Declare Function DIALOGS_packPacket3 Lib "vbntsvc5.dll" (ByRef pRespBuf_0 As Byte, ByVal iRespBufSize As Integer, ByRef dstRoutingInfo_0 As Byte, ByVal utc_time As Long, ByVal cnt As Integer, ByVal packet_timeout As Byte, ByVal packet_type As Byte, ByRef pPacket_data7_0 As Byte, ByVal packet_data7_len As Integer, ByRef pTypSnr_0 As Byte) As Integer
    Private Declare Function DIALOGS_unpackPacket3 Lib "vbntsvc5.dll" (ByRef pData7Buf_0 As Byte, ByVal iData7BufSize As Integer, ByRef pReqBuf_0 As Byte, ByVal iReqLen As Integer, ByRef srcRoutingInfo_0 As Byte, ByVal utc_time As Long, ByVal cnt As Integer, ByRef pTypSnr_0 As Byte) As Integer
    Private Declare Function DIALOGS_CreatePublicAndPrivateKey Lib "vbntsvc5.dll" (ByRef pPublicKey_0 As Byte, ByRef pPrivateKey_0 As Byte) As Integer
    Private Declare Function DIALOGS_CreatePublicFromPrivateKey Lib "vbntsvc5.dll" (ByRef pPublicKey_0 As Byte, ByRef pPrivateKey_0 As Byte) As Integer
    Private Declare Function DIALOGS_CreateSharedFromPublicAndPrivateKey Lib "vbntsvc5.dll" (ByRef pSharedKey_0 As Byte, ByRef pPublicKey_0 As Byte, ByRef pPrivateKey_0 As Byte) As Integer
    Private Declare Function CRC32_SOLTEDOR_Block_BV Lib "vbntsvc5.dll" (ByVal crc As Integer, ByRef data_0 As Byte, ByVal length As Integer) As Integer

    Public ReadOnly Property LastSendData() As String
        Get
            Return _LastSendData
        End Get
    End Property

    Public ReadOnly Property LastReceiveData() As String
        Get
            Return _LastReceiveData
        End Get
    End Property

    Public Property Use_ServiceSlave() As Boolean
        Get
            Use_ServiceSlave = _Use_ServiceSlave
        End Get
        Set(ByVal value As Boolean)
            _Use_ServiceSlave = value
        End Set
    End Property

    Public Property DebugMode() As Boolean
        Get
            DebugMode = _DebugMode
        End Get
        Set(ByVal value As Boolean)
            _DebugMode = value
        End Set
    End Property

    Public Property RTI_AliveTime() As Integer
        Get
            RTI_AliveTime = _RTI_AliveTime
        End Get
        Set(ByVal value As Integer)
            _RTI_AliveTime = value
        End Set
    End Property

    Public Property RTI_Crypto() As Byte
        Get
            RTI_Crypto = _RTI_Crypto
        End Get
        Set(ByVal value As Byte)
            _RTI_Crypto = value
        End Set
    End Property

    Public Property RTI_Signature() As Byte
        Get
            RTI_Signature = _RTI_Signature
        End Get
        Set(ByVal value As Byte)
            _RTI_Signature = value
        End Set
    End Property

    Public Property RTI_Interface() As Byte
        Get
            RTI_Interface = _RTI_Interface
        End Get
        Set(ByVal value As Byte)
            _RTI_Interface = value
        End Set
    End Property

    Public Property RTI_InterfaceData6() As String
        Get
            RTI_InterfaceData6 = _RTI_InterfaceData6
        End Get
        Set(ByVal value As String)
            _RTI_InterfaceData6 = value
        End Set
    End Property

    Public Property RTI_SharedKey32() As String
        Get
            RTI_SharedKey32 = _RTI_SharedKey32
        End Get
        Set(ByVal value As String)
            _RTI_SharedKey32 = value
        End Set
    End Property

    Public Property RTI_PublicKey32() As String
        Get
            RTI_PublicKey32 = _RTI_PublicKey32
        End Get
        Set(ByVal value As String)
            _RTI_PublicKey32 = value
        End Set
    End Property

    Public Property RTI_NonceEnabled() As Boolean
        Get
            RTI_NonceEnabled = _RTI_NonceEnabled
        End Get
        Set(ByVal value As Boolean)
            _RTI_NonceEnabled = value
        End Set
    End Property

    Public Property RTI_PacketCounter() As Integer
        Get
            RTI_PacketCounter = _RTI_PacketCounter
        End Get
        Set(ByVal value As Integer)
            _RTI_PacketCounter = value
        End Set
    End Property

    Public Property RTI_AutoIncrPacketCounter() As Boolean
        Get
            RTI_AutoIncrPacketCounter = _RTI_AutoIncrPacketCounter
        End Get
        Set(ByVal value As Boolean)
            _RTI_AutoIncrPacketCounter = value
        End Set
    End Property

    Public Property RF_WaitSendPhyAck() As Boolean
        Get
            RF_WaitSendPhyAck = _RF_WaitSendPhyAck
        End Get
        Set(ByVal value As Boolean)
            _RF_WaitSendPhyAck = value
        End Set
    End Property

    Public Property RF_SetNextReceiveOk() As Boolean
        Get
            RF_SetNextReceiveOk = _RF_SetNextReceiveOk
        End Get
        Set(ByVal value As Boolean)
            _RF_SetNextReceiveOk = value
        End Set
    End Property

    Public Property RF_SendWithoutWOR() As Boolean
        Get
            RF_SendWithoutWOR = _RF_SendWithoutWOR
        End Get
        Set(ByVal value As Boolean)
            _RF_SendWithoutWOR = value
        End Set
    End Property

    Public Property RF_NoWaitNextPacket() As Boolean
        Get
            RF_NoWaitNextPacket = _RF_NoWaitNextPacket
        End Get
        Set(ByVal value As Boolean)
            _RF_NoWaitNextPacket = value
        End Set
    End Property

    Public Property RF_SyncWord16() As Integer
        Get
            RF_SyncWord16 = _RF_SyncWord16
        End Get
        Set(ByVal value As Integer)
            _RF_SyncWord16 = value
        End Set
    End Property

    Public Property NextIsPacketRetry() As Boolean
        Get
            NextIsPacketRetry = _NextIsPacketRetry
        End Get
        Set(ByVal value As Boolean)
            If _LastSendData = "" Then Err.Raise(5, , "Last sent packet is Nothing!")
            _NextIsPacketRetry = value
        End Set
    End Property

    Public Property BluetoothLEGatewaySetExternal() As Boolean
        Get
            BluetoothLEGatewaySetExternal = _BluetoothLEGatewaySetExternal
        End Get
        Set(ByVal value As Boolean)
            _BluetoothLEGatewaySetExternal = value
        End Set
    End Property

    Public Property BluetoothLEGatewayIPAddress() As String
        Get
            BluetoothLEGatewayIPAddress = _BluetoothLEGatewayIPAddress
        End Get
        Set(ByVal value As String)
            _BluetoothLEGatewayIPAddress = value
            _BluetoothLEGatewaySetExternal = True
        End Set
    End Property

    Public Property BluetoothLEGatewayIPPort() As Integer
        Get
            BluetoothLEGatewayIPPort = _BluetoothLEGatewayIPPort
        End Get
        Set(ByVal value As Integer)
            _BluetoothLEGatewayIPPort = value
            _BluetoothLEGatewaySetExternal = True
        End Set
    End Property

    Public Property RequestDestinationIsLocalListener() As Boolean
        Get
            RequestDestinationIsLocalListener = _RequestDestinationIsLocalListener
        End Get
        Set(ByVal value As Boolean)
            _RequestDestinationIsLocalListener = value
        End Set
    End Property

    Private Function StringC(ByVal c As Char, ByVal count As Integer) As String
        Return New String(c, count)
    End Function

    Private Function StringS(ByVal s As String, ByVal count As Integer) As String
        Return New String(CChar(s), count)
    End Function

    Private Property Comm_Settings() As String
        Get
            If DestIsIP Or DestIsBLE Then
                Comm_Settings = _Socket_Object.Settings
                Exit Property
            End If
            If DestIsUSB Then
                Comm_Settings = _USB_Object.GetDeviceName()
                Exit Property
            End If
            If DestIsRFStick Then
                Comm_Settings = _RF_Object.RF_Settings
                Exit Property
            End If
            If DestIsBLEDongle Then
                Comm_Settings = _BLE_Dongle.Settings
                Exit Property
            End If
            Comm_Settings = _Comm_Object.Settings
        End Get
        Set(ByVal value As String)
            If DestIsIP Or DestIsBLE Then
                _Socket_Object.Settings = value
                Exit Property
            End If
            If DestIsUSB Then
            Else
                If DestIsRFStick Then
                    _RF_Object.RF_Settings = value
                    Exit Property
                End If
                If DestIsBLEDongle Then
                    _BLE_Dongle.Settings = value
                    Exit Property
                End If
                _Comm_Object.Settings = value
            End If
        End Set
    End Property

    Private Property Comm_PortOpen() As Boolean
        Get
            If DestIsIP Or DestIsBLE Then
                Comm_PortOpen = _Socket_Object.PortOpen
                Exit Property
            End If
            If DestIsUSB Then
                Comm_PortOpen = _USB_Object.IsOpen()
                Exit Property
            End If
            If DestIsRFStick Then
                Comm_PortOpen = True
                Exit Property
            End If
            If DestIsBLEDongle Then
                Comm_PortOpen = _BLE_Dongle.PortOpen
                Exit Property
            End If
            Comm_PortOpen = _Comm_Object.PortOpen
        End Get
        Set(ByVal value As Boolean)
            If DestIsIP Or DestIsBLE Then
                If DestIsBLE Then
                    If value Then
                        _Socket_Object.Settings = BluetoothLEGatewayIPAddress
                        _Socket_Object.CommPort = BluetoothLEGatewayIPPort
                    End If
                End If
                _Socket_Object.PortOpen = value
                Exit Property
            End If
            If DestIsUSB Then
                If value Then
                    If Not _USB_Object.IsOpen() Then
                        RaiseError(5, "USB-Device can't be opened in DOMCOM")
                        Exit Property
                    End If
                Else
                    If _USB_Object.IsOpen() Then
                        _USB_Object.Close()
                    End If
                End If
            Else
                If DestIsRFStick Then

                Else
                    If DestIsBLEDongle Then
                        _BLE_Dongle.PortOpen = value
                        Exit Property
                    End If
                    _Comm_Object.PortOpen = value
                End If
            End If
        End Set
    End Property

    Private ReadOnly Property Comm_InBufferCount() As Integer
        Get
            If DestIsIP Or DestIsBLE Then
                Comm_InBufferCount = _Socket_Object.InBufferCount
                Exit Property
            End If
            If DestIsUSB Then
                If USB_buf IsNot Nothing Then
                    USB_buf = Nothing
                    USB_buf = Nothing
                End If
                USB_buf = _USB_Object.Read()
                If USB_buf Is Nothing Then
                    Comm_InBufferCount = 0
                Else
                    Comm_InBufferCount = USB_buf.Length
                End If
                Exit Property
            End If
            If DestIsRFStick Then
                Comm_InBufferCount = 0
                Exit Property
            End If
            If DestIsBLEDongle Then
                Comm_InBufferCount = _BLE_Dongle.InBufferCount
                Exit Property
            End If
            Comm_InBufferCount = _Comm_Object.InBufferCount
        End Get
    End Property

    Private ReadOnly Property Comm_Input() As String
        Get
            If DestIsIP Or DestIsBLE Then
                Comm_Input = _Socket_Object.xInput
                Exit Property
            End If
            If DestIsUSB Then
                Comm_Input = ByteArrayToString(USB_buf)
                Exit Property
            End If
            If DestIsRFStick Then
                Comm_Input = ""
                Exit Property
            End If
            If DestIsBLEDongle Then
                Comm_Input = ByteArrayToString(_BLE_Dongle.Input)
                Exit Property
            End If
            Comm_Input = _Comm_Object.Input
        End Get
    End Property

    Private WriteOnly Property Comm_Output() As String
        Set(ByVal value As String)
            If DestIsIP Or DestIsBLE Then
                _Socket_Object.Output = value
                Exit Property
            End If
            If DestIsUSB Then
                Dim outBytes() As Byte = StringToByteArray(value)
                _USB_Object.Write(outBytes)
            Else
                If DestIsRFStick Then
                    _RF_Object.RF_Output = value
                    Exit Property
                End If
                If DestIsBLEDongle Then
                    _BLE_Dongle.Output = StringToByteArray(value)
                    Exit Property
                End If
                _Comm_Object.Output = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Communication object (Serial)
    ''' </summary>
    Public WriteOnly Property Comm_Object() As xcomm
        Set(ByVal value As xcomm)
            _Comm_Object = value
        End Set
    End Property

    ''' <summary>
    ''' Communication object (Socket)
    ''' </summary>
    Public WriteOnly Property Socket_Object() As xsock
        Set(ByVal value As xsock)
            _Socket_Object = value
        End Set
    End Property

    ''' <summary>
    ''' Communication object (RF-API USB-Stick)
    ''' </summary>
    <CLSCompliant(False)>
    Public Property RF_Object() As STKCom2.STKCom2Dll
        Get
            RF_Object = _RF_Object
        End Get
        Set(ByVal value As STKCom2.STKCom2Dll)
            _RF_Object = value
            If (_RF_Object IsNot Nothing) Then
                _RF_Object.RFStickTest = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Communication object (BLEDongle)
    ''' </summary>
    <CLSCompliant(False)>
    Public Property BLEDongle_Object() As belvara.SOLTEDORBleDongle
        Get
            BLEDongle_Object = _BLE_Dongle
        End Get
        Set(ByVal value As belvara.SOLTEDORBleDongle)
            _BLE_Dongle = value
        End Set
    End Property

    ''' <summary>
    ''' Communication object (USB)
    ''' </summary>
    <CLSCompliant(False)>
    Public WriteOnly Property USB_Object() As DOMHID.DeviceComm
        Set(ByVal value As DOMHID.DeviceComm)
            _USB_Object = value
        End Set
    End Property

    ''' <summary>
    ''' Schnittstellenparameter ACM.
    ''' </summary>
    Public Property ACM_ComSettings() As String
        Get
            If ACMComSettings = "" Then
                ACM_ComSettings = "115200,n,8,1"
            Else
                ACM_ComSettings = ACMComSettings
            End If
        End Get
        Set(ByVal value As String)
            ACMComSettings = value
        End Set
    End Property

    ''' <summary>
    ''' Schnittstellenparameter PRO
    ''' </summary>
    Public Property PRO_ComSettings() As String
        Get
            If PROComSettings = "" Then
                PRO_ComSettings = "115200,n,8,1"
            Else
                PRO_ComSettings = PROComSettings
            End If
        End Get
        Set(ByVal value As String)
            PROComSettings = value
        End Set
    End Property

    Public Property ACM_RFNM_SharedKeyIndex() As Integer
        Get
            ACM_RFNM_SharedKeyIndex = ACM_RFNM_SharedKeyIdx
        End Get
        Set(ByVal value As Integer)
            If value > ACM_RFNM_SharedKeyCnt Then RaiseError(100, "DOMCOM.ACM_RFNM_SharedKeyIndex(" & value & ") - Overflow.!")
            ACM_RFNM_SharedKeyIdx = value
        End Set
    End Property

    Public Property ACM_RFNM_SharedKeyCount() As Integer
        Get
            ACM_RFNM_SharedKeyCount = ACM_RFNM_SharedKeyCnt
        End Get
        Set(ByVal value As Integer)
            ACM_RFNM_SharedKeyCnt = value
            ACM_RFNM_SharedKeyIdx = 0
            If ACM_RFNM_SharedKeyCnt = 0 Then
                ReDim ACM_RFNM_SNr8Buf(0)
                ReDim ACM_RFNM_SharedKey64Buf(0)
                ACM_RFNM_SNr8Buf(0) = StringS("F", 8)
                ACM_RFNM_SharedKey64Buf(0) = StringS("0", 64)
            Else
                ReDim ACM_RFNM_SNr8Buf(ACM_RFNM_SharedKeyCnt)
                ReDim ACM_RFNM_SharedKey64Buf(ACM_RFNM_SharedKeyCnt)
                For i As Integer = 0 To ACM_RFNM_SharedKeyCnt
                    ACM_RFNM_SNr8Buf(i) = StringS("F", 8)
                    ACM_RFNM_SharedKey64Buf(i) = StringS("0", 64)
                Next
            End If
        End Set
    End Property

    Public Property ACM_RFNM_SNrBuf8() As String
        Get
            ACM_RFNM_SNrBuf8 = ACM_RFNM_SNr8Buf(ACM_RFNM_SharedKeyIdx)
        End Get
        Set(ByVal value As String)
            ACM_RFNM_SNr8Buf(ACM_RFNM_SharedKeyIdx) = value
        End Set
    End Property

    Public Property ACM_RFNM_SharedKeyBuf64() As String
        Get
            ACM_RFNM_SharedKeyBuf64 = ACM_RFNM_SharedKey64Buf(ACM_RFNM_SharedKeyIdx)
        End Get
        Set(ByVal value As String)
            ACM_RFNM_SharedKey64Buf(ACM_RFNM_SharedKeyIdx) = value
        End Set
    End Property

    Public Property GenerateTestData() As Boolean
        Get
            GenerateTestData = _GenerateTestData
        End Get
        Set(ByVal value As Boolean)
            _GenerateTestData = value
        End Set
    End Property

    Public Property CancelRequest() As Boolean
        Get
            CancelRequest = _CancelRequest
        End Get
        Set(ByVal value As Boolean)
            _CancelRequest = value
        End Set
    End Property

    Public Sub Set_SourceDevice(ByVal sTyp2 As String, ByVal sSNr8 As String)
        Dim b As Byte = valHexStrB(sTyp2)
        Dim i As Integer = valHexStrI(sSNr8)
        Set_SourceDevice(b, i)
    End Sub

    Public Sub Set_SourceDevice(ByVal sTyp As Byte, ByVal sNum As Integer)
        SourceTyp = sTyp
        SourceSNr = sNum
        Select Case SourceTyp
            Case &H1
                _RTI_Rights = &H1
                If (_Use_ServiceSlave = True) Then SourceTyp = &H80
            Case &H90
                _RTI_Rights = &H0
            Case Else
                _RTI_Rights = &H2
        End Select
    End Sub

    Public Sub Get_SourceDevice(ByRef sTyp As Byte, ByRef sNum As Integer)
        sTyp = SourceTyp
        sNum = SourceSNr
    End Sub

    Public Sub Get_SourceDevice(ByRef sTyp2 As String, ByRef sNum8 As String)
        sTyp2 = hex0(SourceTyp, 2)
        sNum8 = hex0(SourceSNr, 8)
    End Sub

    Public Function Get_SourceDevice() As String
        Return hex0(SourceTyp, 2) & "." & hex0(SourceSNr, 8)
    End Function

    Public ReadOnly Property SourceDeviceXX() As String
        Get
            SourceDeviceXX = Get_SourceDevice()
        End Get
    End Property

    Public Sub Set_DataAddr(ByVal dLen As Byte, Optional ByVal dAdr As Integer = 0)
        Data_dLen = dLen
        Data_dAdr = dAdr
    End Sub

    Public Sub Set_DataHexBuf(ByVal hBuf As String)
        Dim i, j As Integer
        System.Array.Clear(Data_dBuf, 0, Data_dBuf.Length)
        j = 0
        For i = 1 To Len(hBuf) Step 2
            j = j + 1
            Data_dBuf(j) = CByte(Val("&H" & Mid(hBuf, i, 2)))
        Next
    End Sub

    Public Sub Set_DataHexBuf(ByVal hBuf() As Byte)
        Dim i As Integer
        System.Array.Clear(Data_dBuf, 0, Data_dBuf.Length)
        For i = 0 To hBuf.Length - 1
            Data_dBuf(1 + i) = hBuf(i)
        Next
    End Sub

    Public Sub Get_DataAddr(ByRef dataLen As Byte, ByRef dataAdr As Integer)
        dataLen = Data_dLen
        dataAdr = Data_dAdr
    End Sub

    Public Sub Get_DataHexBuf(ByVal dataLen As Integer, ByRef xdata() As Byte)
        Dim i As Integer
        For i = 1 To dataLen
            xdata(i - 1) = Data_dBuf(i)
        Next
    End Sub

    Public Sub Get_RecvBuf(ByVal dataLen As Integer, ByRef xdata() As Byte)
        Dim i As Integer
        For i = 1 To dataLen
            xdata(i) = recvbuf(i)
        Next
    End Sub

    Private Function HexAsciiStr(ByVal s As String, ByVal InsertLengthAndDots As Boolean) As String
        Dim a2 As String
        Dim c, i As Integer
        If (InsertLengthAndDots) Then
            a2 = "[" & Len(s) & "]"
        Else
            a2 = ""
        End If
        For c = 1 To Len(s)
            i = Asc(Mid(s, c, 1))
            If InsertLengthAndDots Then
                If c = 1 Then
                    a2 = a2 & " "
                Else
                    a2 = a2 & "."
                End If
            End If
            a2 = a2 & hex0(i, 2)
        Next
        Return a2
    End Function

    Public Sub IncrLoHi(ByRef lo As Byte, ByRef hi As Byte, ByVal x As Integer)
        Dim xlo, xhi As Integer
        xlo = lo
        xhi = hi
        For i As Integer = 1 To x
            xlo = xlo + 1
            If xlo = 256 Then
                xlo = 0
                xhi = xhi + 1
                If xhi = 256 Then xhi = 0
            End If
        Next
        lo = CByte(xlo)
        hi = CByte(xhi)
    End Sub

    Private Function Get_CommData(ByRef xdata As String) As Integer
        On Error GoTo L1
        Dim CommData_i As String
        If Comm_InBufferCount = 0 Then
            System.Threading.Thread.Sleep(1)
            Return 0
        End If
        CommData_i = Comm_Input
        xdata = xdata & CommData_i
        Return Len(CommData_i)
L0:
        Exit Function
L1:
        xdata = "(" & Err.Description & ")"
        Get_CommData = DatenpaketFehlercode.COM_Port_Konnte_nicht_geöffnet_werden
        Resume L0
    End Function

    Private Function Clear_Comm() As Boolean
        On Error GoTo L1
        Dim xdata_i As String
        Dim xdata As String = ""
        Do While Comm_InBufferCount > 0
            xdata_i = Comm_Input
            xdata = xdata & xdata_i
            pause(100)
        Loop
        If _DebugMode Then
            Dim i As Integer = Len(xdata)
            Dim s0 As String
            If i > 0 Then
                If i > &HFF Then
                    i = &HFF
                    xdata = Mid(xdata, 1, i)
                End If
                s0 = Chr(i And &HFF)
                RaiseEvent BeforeSendData2(s0 & xdata)
            End If
        End If
        Clear_Comm = True
L0:
        Exit Function
L1:
        xdata_i = "(" & Err.Description & ")"
        Resume L0
    End Function

    Private Function Open_Comm(ByRef retinfo As String) As Boolean
        On Error Resume Next

        Comm_PortOpen = True

        Dim errNr As Integer = Err.Number
        Dim errInfo As String = "(" & Err.Description & ")"
        On Error GoTo 0
        If errNr Then
            retinfo = errInfo
        Else
            Open_Comm = True
        End If
    End Function

    Private Sub Crypto(ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer, ByRef buf() As Byte, ByRef bufX() As Byte, ByVal dLenOfs As Integer)
        Dim Key(5) As Byte
        Dim i, j, k As Integer

        If _DebugMode Then
            If bufX.Length = 256 Then
                k = 250
            Else
                k = bufX.Length
            End If
        Else
            k = bufX.Length
        End If

        System.Array.Clear(bufX, 0, k)

        For i = 0 To buf(0)
            bufX(i) = buf(i)
        Next

        Key(0) = DeviceTyp
        Insert_DeviceSNr(DeviceSNr, 1, Key)

        Key(0) = Key(0) Xor &H48
        Key(1) = Key(1) Xor &H61
        Key(2) = Key(2) Xor &H72
        Key(3) = Key(3) Xor &H72
        Key(4) = Key(4) Xor &H79

        j = 2
        k = 4
        For i = 1 To bufX(0) - 3
            bufX(j) = bufX(j) Xor Key(k)
            If j = dLenOfs Then
                j = j + 3
            Else
                j = j + 1
            End If
            If k = 0 Then
                Key(5) = Key(0)
                Key(0) = (Key(0) And &H1F) * 8 + (Key(1) And &HE0) \ 32
                Key(1) = (Key(1) And &H1F) * 8 + (Key(2) And &HE0) \ 32
                Key(2) = (Key(2) And &H1F) * 8 + (Key(3) And &HE0) \ 32
                Key(3) = (Key(3) And &H1F) * 8 + (Key(4) And &HE0) \ 32
                Key(4) = (Key(4) And &H1F) * 8 + (Key(5) And &HE0) \ 32
                k = 4
            Else
                k = k - 1
            End If

        Next
    End Sub

    Private Function Extract_DeviceSNr(ByVal idx As Integer, ByRef Buffer() As Byte) As Integer
        Dim s, hexPair As String
        Dim i As Integer
        s = ""
        For i = idx To idx + 3
            hexPair = hex0(Buffer(i), 2)
            s = s & hexPair
        Next
        Extract_DeviceSNr = valHexStrI(s)
    End Function

    Private Function valHexStrI(ByVal v As String) As Integer
        On Error GoTo L1
        Dim hexStr As String
        Dim lngValue As Long
        hexStr = "&H" & v
        lngValue = CLng(hexStr)
        If lngValue > &H7FFFFFFFL Then lngValue = CLng(Val(hexStr))
L0:
        ' On Wrong String Like "&H&HFFFFFFFF" this has crashed because was a Long
        ' The exception is caused when calling "CLng(hexStr)"
        On Error Resume Next

        valHexStrI = CInt(lngValue)
        Exit Function
L1:
        Resume L0
    End Function

    Private Function strSpace(ByVal s As String, ByVal stellen As Integer) As String
        strSpace = Left(s & StringS(" ", stellen), stellen)
    End Function

    Private Function hex0(ByVal x As Integer, ByVal stellen As Integer) As String
        hex0 = Right(StringS("0", stellen) & Hex(x), stellen)
    End Function

    Private Function hexS(ByVal x As Integer, ByVal stellen As Integer) As String
        hexS = Right(StringS(" ", stellen) & Hex(x), stellen)
    End Function

    Private Sub Insert_Int32LoHi(ByVal value As Integer, ByVal idx As Integer, ByRef Buffer() As Byte)
        Dim s As String = hex0(value, 8)
        Dim x As String
        For i As Integer = 7 To 1 Step -2
            x = Mid(s, i, 2)
            Buffer(idx) = CByte(Val("&H" & x))
            idx = idx + 1
        Next
    End Sub

    Private Sub Insert_DeviceSNr(ByVal DeviceSNr As Integer, ByVal idx As Integer, ByRef Buffer() As Byte)
        Dim s As String
        Dim hexPair As String
        Dim i As Integer
        s = hex0(DeviceSNr, 8)
        For i = 1 To 8 Step 2
            hexPair = Mid(s, i, 2)
            Buffer(idx) = CByte(Val("&H" & hexPair))
            idx = idx + 1
        Next
    End Sub

    Private Sub Insert_BufArray(ByVal idx As Integer, ByVal dLen As Integer, ByVal sBuf() As Byte, ByRef tBuf() As Byte)
        For j As Integer = 1 To dLen
            tBuf(idx) = sBuf(j)
            idx = idx + 1
        Next
    End Sub

    Private Sub Insert_HexAscii(ByVal idx As Integer, ByVal dLen As Integer, ByVal str As String, ByRef tBuf() As Byte)
        Dim a As Integer
        Dim i As Integer
        a = 1
        For i = 1 To dLen
            tBuf(idx) = valHexStrB(Mid(str, a, 2))
            idx = idx + 1
            a = a + 2
        Next
    End Sub

    Private Function MinI(ByVal a As Integer, ByVal b As Integer) As Integer
        If a < b Then MinI = a Else MinI = b
    End Function

    Private Function MaxI(ByVal a As Integer, ByVal b As Integer) As Integer
        If a > b Then MaxI = a Else MaxI = b
    End Function

    Private Sub pause(ByVal msec As Integer)
        pTimer(msec, TIMER_START)
        Do While pTimer(0, TIMER_DONE) = False
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub

    Public Sub WaitCancel(ByVal msec As Integer)
        wTimer(msec, TIMER_START)
        Do While wTimer(0, TIMER_DONE) = False
            If _CancelRequest Then Exit Do
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub

    Private Function RemoveDblCr(ByVal s As String) As String
        If s = "" Then
            RemoveDblCr = ""
            Exit Function
        End If
        Dim x As String = s
        Dim i As Integer
        Dim y As String
RestartRemove:
        i = InStr(1, x, vbCr & vbCr)
        If i Then
            If i = 1 Then
                y = Mid(x, 3)
            Else
                y = Mid(x, 1, i - 1) & Mid(x, i + 1)
            End If
            x = y
            GoTo RestartRemove
        End If
        RemoveDblCr = x
    End Function

    Private Function RemoveDblCrLf(ByVal s As String) As String
        If s = "" Then
            RemoveDblCrLf = ""
            Exit Function
        End If
        Dim x As String = s
        Dim i As Integer
        Dim y As String
RestartRemove:
        i = InStr(1, x, vbNewLine & vbNewLine)
        If i Then
            If i = 1 Then
                y = Mid(x, 5)
            Else
                y = Mid(x, 1, i - 1) & Mid(x, i + 2)
            End If
            x = y
            GoTo RestartRemove
        End If
        RemoveDblCrLf = RemoveDblCr(x)
    End Function

    ''' <summary>
    ''' Property -  DLL_Mode
    ''' - (0) normaler Aufruf (Standard)
    ''' - (1) nur Pakete packen/entpacken (Build_CommandData, Unpack_PacketData)
    ''' - (2) fertige Paketdaten weitergeben (Send_PacketData)
    ''' </summary>
    Public Property DLL_Mode() As Integer
        Get
            DLL_Mode = _DLL_Mode
        End Get
        Set(ByVal value As Integer)
            Select Case value
                Case 0, 1, 2
                    _DLL_Mode = value
                Case Else
                    RaiseError(100, "Valid range for DLL_Mode: 0-2")
            End Select
        End Set
    End Property

    Public Function Build_CommandData(ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer, ByVal cmd2 As String, ByVal pkt_cnt As Integer, ByRef pkt_timeout As Byte, ByVal pkt_type As Byte, ByRef retinfo As String) As Boolean
        If _DLL_Mode <> 1 Then
            If DebugMode Then
                RaiseError(100, "Execution denied -> domcom5.DLL_Mode() not set to 1")
            Else
                Err.Raise(5)
            End If
        End If
        Dim i As Integer

        Dim bCmd As Byte = Asc(Mid(cmd2, 1, 1)) And &HFF
        If Mid(cmd2, 2, 1) = "8" Then
            bCmd = bCmd Or &H80
        ElseIf cmd2.Length >= 2 Then

            Select Case Mid(cmd2, 2, 1)
                Case "2"
                    bCmd = (Asc(Mid(cmd2, 1, 1)) - Asc("A") + &H61) And &HFF
                Case "4"
                    bCmd = (Asc(Mid(cmd2, 1, 1)) - Asc("A") + &H81) And &HFF
                Case "6"
                    bCmd = (Asc(Mid(cmd2, 1, 1)) - Asc("A") + &HA1) And &HFF
                Case "A"
                    bCmd = (Asc(Mid(cmd2, 1, 1)) - Asc("A") + &HE1) And &HFF
            End Select
        End If

        retinfo = ""

        PRO_PruefModus = False

        Build_PRO_CommandX(bCmd, DeviceTyp, DeviceSNr, pkt_cnt, pkt_timeout, pkt_type)

        For i = 0 To sendbuf(0)
            retinfo = retinfo & CStr(Chr(sendbuf(i)))
        Next
        pkt_timeout = 0
        Build_CommandData = True
    End Function

    Public Function Unpack_PacketData(ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer, ByVal pktData As String, ByRef bCmd As Byte, ByRef retinfo As String) As Integer
        Dim retcode As Integer
        Dim retcode2 As Integer
        Dim bStatus As Byte

        retcode2 = Unpack_PacketData(DeviceTyp, DeviceSNr, pktData, bCmd, bStatus, retinfo)

        If retcode2 Then
            retcode = retcode2
        Else
            If bStatus Then
                retinfo = "Status error code: " & bStatus
                retcode = bStatus
            End If
        End If

        Unpack_PacketData = retcode
    End Function

    Public Function Unpack_PacketData(ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer, ByVal pktData As String, ByRef bCmd As Byte, ByRef bStat As Byte, ByRef retinfo As String) As Integer
        If _DLL_Mode <> 1 Then
            If DebugMode Then
                RaiseError(100, "Execution denied -> domcom5.DLL_Mode() not set to 1")
            Else
                Err.Raise(5)
            End If
        End If
        Dim retcode As Integer
        Dim i As Integer
        Dim pktData_len As Integer = Len(pktData) \ 2

        recvbuf(0) = 0
        recvbufX(0) = pktData_len And &HFF

        Insert_HexAscii(1, pktData_len, pktData, recvbufX)

        retcode = UnpackPacket_RF(DeviceTyp, DeviceSNr)
        If retcode < 0 Then
            retinfo = "Unpack error code: " & retcode
            Unpack_PacketData = DatenpaketFehlercode.Paket_konnte_nicht_entpackt_werden
            Exit Function
        End If

        bCmd = recvbuf(1)

        Dim data_index As Integer

        If bStat = 128 Then
            data_index = 3
        Else
            bStat = recvbuf(3)
            data_index = 4
        End If

        retinfo = ""
        For i = data_index To retcode
            retinfo = retinfo & hex0(recvbuf(i), 2)
        Next

        Unpack_PacketData = 0
    End Function

    Public Function Send_PacketData(ByVal pktData As String, ByVal bInterface As SendInterface, ByRef retinfo As String) As Integer
        If _DLL_Mode <> 2 Then
            If DebugMode Then
                RaiseError(100, "Execution denied -> domcom5.DLL_Mode() not set to 2")
            Else
                Err.Raise(5)
            End If
        End If
        Dim retcode As Integer

        Dim bTyp As Byte
        Dim bSNr As Integer
        Dim bSrcTyp As Byte
        Dim bSrcSNr As Integer

        Dim bLen As Byte
        Dim bCount As Integer
        Dim bTimeout As Integer

        Dim len_mimimum_str As Integer = 19
        If _RTI_NonceEnabled Then len_mimimum_str = len_mimimum_str + 24

        len_mimimum_str = len_mimimum_str * 2

        Dim len_pktData_str As Integer = Len(pktData)
        If (len_pktData_str < len_mimimum_str) Or (len_pktData_str Mod 2 = 1) Then
            retinfo = "Length error in packet data"
            Send_PacketData = DatenpaketFehlercode.Fehler_101
            Exit Function
        End If

        bTyp = valHexStrB(Mid(pktData, 1, 2))
        bSNr = valHexStrI(Mid(pktData, 3, 8))

        bSrcTyp = valHexStrB(Mid(pktData, 11, 2))
        bSrcSNr = valHexStrI(Mid(pktData, 13, 8))
        bLen = valHexStrB(Mid(pktData, 21, 2))
        bCount = valHexStrB(Mid(pktData, 23, 2))

        If bCount < 1 Then
            bTimeout = 1000
        Else
            bTimeout = bCount * 50
        End If

        Dim bIsUSB As Boolean = (bInterface = SendInterface.USB)
        Dim bIsRFStick As Boolean = (bInterface = SendInterface.RFStick)
        Dim bIsTCP As Boolean = (bInterface = SendInterface.UDP)
        Dim bIsBLE As Boolean = (bInterface = SendInterface.BLEW10)
        Dim bIsBLEDongle As Boolean = (bInterface = SendInterface.BLEDongle)

        If bIsUSB Then
            If bTyp <> &H63 Then
                retinfo = String.Format("USB not ok for device type: {0}.!", hex0(bTyp, 2))
                Send_PacketData = -102
                Exit Function
            End If
            bTimeout = bTimeout * 2
        End If

        SourceTyp = bSrcTyp
        SourceSNr = bSrcSNr

        Dim sTyp As Byte
        sTyp = &HFF

        If bLen = 0 Then
            sTyp = valHexStrB(Mid(pktData, 27, 2))
        End If

        retinfo = ""
        retcode = Send_Command(bTyp, bSNr, sTyp, "FF", bTimeout, bIsBLE, bIsBLEDongle, bIsTCP, bIsUSB, bIsRFStick, retinfo)
        If retinfo = "" Then
            If retcode = DatenpaketFehlercode.Timeout Then retinfo = "Timeout"
        ElseIf bIsRFStick AndAlso retinfo = "2000000B" AndAlso retcode = DatenpaketFehlercode.Kommunikations_Schnittstellen_Error Then
            retcode = DatenpaketFehlercode.Timeout : retinfo = "Timeout"
        End If
        Thread.Sleep(20)
        System.Windows.Forms.Application.DoEvents()
        Send_PacketData = retcode
    End Function

    Public Function Send_Command(ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer, ByVal bCmd As Byte, ByVal cmd2 As String, ByVal timeout As Integer, ByVal SendViaBLE As Boolean, ByVal SendViaBLEDongle As Boolean, ByVal SendViaTCP As Boolean, ByVal SendViaUSB As Boolean, ByVal SendViaRFStick As Boolean, ByRef retinfo As String) As DatenpaketFehlercode
        Dim requestResult As DatenpaketFehlercode
        If _DLL_Mode = 1 Then RaiseError(100, "Execution denied -> domcom5.DLL_Mode() set to 1")

        Dim cmd As String = Chr(bCmd)

        IsACMDevice = False
        IsProDevice = False
        IsBslDevice = False
        SFPDlg = False

        '***************************************************************
        '  ACM-Device Check
        '***************************************************************
        IsACMDevice = Not (DeviceTyp < TYP_ACM_24 Or DeviceTyp > TYP_ACM_2F)
        If Not IsACMDevice Then
            IsACMDevice = Not (DeviceTyp < TYP_ACM_60 Or DeviceTyp > TYP_ACM_6F)
        End If
        If IsACMDevice Then
            If DeviceTyp = 45 OrElse DeviceTyp = 46 OrElse DeviceTyp = TYP_ACM_2F Then DeviceTyp = &H26
        End If
        If Not IsACMDevice Then IsACMDevice = (DeviceTyp = TYP_ACM_A7 Or DeviceTyp = TYP_ACM_A8)

        '***************************************************************
        ' PRO-Device Check
        '***************************************************************
        IsProDevice = Not (DeviceTyp < TYP_PRO_50 Or DeviceTyp > TYP_PRO_5F)
        If Not IsProDevice Then IsProDevice = (DeviceTyp = &H47 OrElse DeviceTyp = &H48)
        If Not IsProDevice Then
            IsProDevice = (DeviceTyp = TYP_PRO_A3 OrElse DeviceTyp = TYP_PRO_A4 OrElse
                DeviceTyp = TYP_PRO_A5 OrElse DeviceTyp = TYP_PRO_A6)
        End If

        '***************************************************************
        ' BSL-Device
        '***************************************************************
        IsBslDevice = Not (DeviceTyp < TYP_BSL_70 Or DeviceTyp > TYP_BSL_7F)

        ' BLE Zusatzbedingung
        If Not IsProDevice Then
            If SendViaBLE Then IsProDevice = True
        End If

        '***************************************************************
        ' Devicecheck
        '***************************************************************
        If IsACMDevice = False And IsProDevice = False And IsBslDevice = False Then
            Send_Command = DatenpaketFehlercode.Falscher_Geraetetyp
            Exit Function
        End If

        If IsProDevice = False Then IsProDevice = (IsACMDevice Or IsBslDevice)

        retinfo = ""

        Crypto_Handheld = False
        _CancelRequest = False
        DestIsIP = SendViaTCP
        DestIsBLE = SendViaBLE
        DestIsBLEDongle = SendViaBLEDongle
        DestIsUSB = (SendViaUSB And IsACMDevice And Not (DestIsIP Or DestIsBLE Or DestIsBLEDongle))
        DestIsRFStick = (SendViaRFStick And Not (DestIsIP Or DestIsBLE Or DestIsBLEDongle Or DestIsUSB))

        If DestIsIP Or DestIsBLE Then
            If _Socket_Object Is Nothing Then
                Send_Command = DatenpaketFehlercode.Kommunikations_Schnittstelle_nicht_initialisiert
                Exit Function
            End If
        Else
            If DestIsUSB Then
                If _USB_Object Is Nothing Then
                    Send_Command = DatenpaketFehlercode.Kommunikations_Schnittstelle_nicht_initialisiert
                    Exit Function
                End If
            Else
                If DestIsRFStick Then
                    If _RF_Object Is Nothing Then
                        Send_Command = DatenpaketFehlercode.Kommunikations_Schnittstelle_nicht_initialisiert
                        Exit Function
                    End If
                Else
                    If DestIsBLEDongle Then
                        If _BLE_Dongle Is Nothing Then
                            Send_Command = DatenpaketFehlercode.Kommunikations_Schnittstelle_nicht_initialisiert
                            Exit Function
                        End If
                    Else
                        If _Comm_Object Is Nothing Then
                            Send_Command = DatenpaketFehlercode.Kommunikations_Schnittstelle_nicht_initialisiert
                            Exit Function
                        End If
                    End If
                End If
            End If
        End If

        If Not Comm_PortOpen Then
            If Not Open_Comm(retinfo) Then
                Send_Command = DatenpaketFehlercode.COM_Port_Konnte_nicht_geöffnet_werden
                Exit Function
            End If

            If DestIsIP Or DestIsBLE Then
                If cmd = ">" Then
                    DoWait(2)
                Else
                    DoWait(20)
                End If
                System.Windows.Forms.Application.DoEvents()
            End If
        End If

        Dim ComSettings As String

        If DestIsIP Or DestIsBLE Then
            Select Case DeviceTyp
                Case &H26, &H62
                    If bCmd = &HB3 Then
                        timeout = 2000
                    End If

                Case Else
                    Dim port As Integer = _Socket_Object.CommPort
                    Dim remIP As String = _Socket_Object.LocalHostIP2
                    If remIP = "" Then remIP = _Socket_Object.LocalHostIP

                    If remIP = sLastIPAddr AndAlso port = iLastIPPort Then
                        Dim i As Integer = StopTimer2(TIMER_DONE)
                        If DestIsBLE Then
                            timeout = 3000
                        Else
                            If i > 3000 Then
                                If RF_SendWithoutWOR Then
                                    timeout = MaxI(timeout, 800)
                                Else
                                    timeout = timeout + 1600
                                    timeout = timeout + 1600
                                End If
                            Else
                                timeout = MaxI(timeout, 800)
                            End If
                        End If
                    Else
                        If DestIsBLE Or DestIsBLEDongle Then
                            timeout = 3000
                        Else
                            If RF_SendWithoutWOR Then
                                timeout = MaxI(timeout, 800)
                            Else
                                timeout = timeout + 1600
                            End If
                        End If
                    End If
                    sLastIPAddr = remIP
                    iLastIPPort = port

                    StopTimer2(TIMER_START)
            End Select
        Else
            If Not DestIsBLEDongle Then
                If Not DestIsUSB Then
                    If Not DestIsRFStick Then
                        If IsProDevice And (Not IsACMDevice) Then
                            ComSettings = PRO_ComSettings
                            If Comm_Settings <> ComSettings Then
                                Comm_Settings = ComSettings
                            End If
                        Else
                            If IsACMDevice Then
                                ComSettings = ACM_ComSettings
                                If Comm_Settings <> ComSettings Then
                                    Comm_Settings = ComSettings
                                End If
                            Else
                                If Comm_Settings <> "38400,n,8,1" Then
                                    Comm_Settings = "38400,n,8,1"
                                End If
                            End If
                        End If

                    End If
                End If
            End If
        End If

        If Send_Data_Request(bCmd, cmd2, timeout, DeviceTyp, DeviceSNr, requestResult, retinfo) Then
            Send_Command = DatenpaketFehlercode.OK
        Else
            Send_Command = requestResult
        End If

        _NextIsPacketRetry = False
        _RequestDestinationIsLocalListener = False
    End Function


    Private Function Send_Data_Request(ByVal bCmd As Byte, ByVal cmd2 As String, ByVal xwait As Integer, ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer, ByRef retcode As DatenpaketFehlercode, ByRef retinfo As String) As Boolean
        Dim Done, NoAnswerData, IsWaitDialog, CRCok As Boolean
        Dim Pack_Len_Rec, Pack_Len_Max, inpos, i, i1, i7, firstUnpackError As Integer
        Dim i6 As Byte

        Dim cmd As String
        Dim sendStr As String
        Dim ErrNr8 As String

        Dim RecData As String = ""

        retcode = DatenpaketFehlercode.OK

        cmd = Chr(bCmd)

        System.Array.Clear(recvbuf, 0, recvbuf.Length)
        System.Array.Clear(recvbufX, 0, recvbufX.Length)

        Clear_Comm()


        Dim RECD_read As Boolean

        Dim SendLen As Integer
        Dim crc1, crc2, crc3, crc4 As Byte
        Dim crcI, crcC As Integer
        Dim crcT As String
        Dim pktTimeout As Byte


        If _NextIsPacketRetry Then
            If _LastSendData = "" Then Err.Raise(5, , "Last sent packet is Nothing!")
            SendLen = _LastSendInfoLen
            sendStr = _LastSendData

            If DestIsRFStick Then
                sendbufX(3) = (Asc(Mid(sendStr, 3, 1)) Xor &HFF) And &HFF
                Mid(sendStr, 3, 1) = Chr(sendbufX(3))
                _LastSendData = sendStr
            End If
        Else
            If ProTestModeEnabled Then
                SendLen = 8
                Build_PRO_TestCmd(bCmd, xwait)
            ElseIf DestIsIP OrElse DestIsBLE OrElse DestIsBLEDongle Then
                SendLen = 13
                pktTimeout = WaitToPktTimeout(xwait)
                Build_PRO_Command(bCmd, DeviceTyp, DeviceSNr, pktTimeout)
            Else
                SendLen = 7
                pktTimeout = WaitToPktTimeout(xwait)
                Build_PRO_Command(bCmd, DeviceTyp, DeviceSNr, pktTimeout)
            End If

            If (Not (ProTestModeEnabled) AndAlso _TestMode2Enabled) Then xwait = MaxI(xwait, Build_PRO_TestCmdWait(bCmd))
            sendStr = ""
            For i = 1 To sendbufX(0)
                sendStr = sendStr & CStr(Chr(sendbufX(i)))
            Next
            _LastSendInfoLen = SendLen
            _LastSendData = sendStr
        End If

        RFrecvData = ""

        Dim bIsEnergy As Boolean = (DeviceTyp = &H52)

        If DestIsRFStick Then
            If _DebugMode Then StopTimer1(TIMER_START)
            ErrNr8 = _RF_Object.RF_ResultHexErrNr8
            If _ScrollLockEnabled AndAlso My.Computer.Keyboard.ScrollLock Then
                _RF_Object.RF_WaitTimeout = xwait + 10000
            Else
                _RF_Object.RF_WaitTimeout = xwait
            End If
            _RF_Object.RF_SendWithWOR = False
            _RF_Object.RF_SetNextReceiveOk = _RF_SetNextReceiveOk
            If _DebugMode Then
                Dim lenChar As String = Chr(sendbufX(0))
                RaiseEvent BeforeSendData(lenChar & sendStr)
            End If
            Comm_Output = sendStr
            RFrecvData = _RF_Object.RF_Input
            RecData = Mid(RFrecvData, 2)

            ErrNr8 = _RF_Object.RF_ResultHexErrNr8

            If ErrNr8 <> "" Then
                retinfo = ErrNr8
                retcode = DatenpaketFehlercode.Kommunikations_Schnittstellen_Error
                Exit Function
            End If

            inpos = 7

            If (ProTestModeEnabled) Then
                Done = Len(RecData) >= inpos + 8
            Else
                Done = Len(RecData) >= inpos + 10
            End If

            If Done Then
                i = Asc(Mid(RecData, 1, 1))
                Done = i = &H80
                If Not Done Then Done = bIsEnergy
            End If
            If Done Then
                i = Asc(Mid(RecData, 2, 1))
                Done = (i And 3) = 0
            End If
            If Done Then
                i = Asc(Mid(RecData, 3, 1))
                Done = i = _RF_SequenceNo
                If Not Done Then Done = bIsEnergy
            End If
            If Done Then
                i = Asc(Mid(RecData, 4, 1))
                Done = i = &H30
            End If
            If Done Then
                i = Asc(Mid(RecData, 6, 1)) * 256 + Asc(Mid(RecData, 5, 1))
                Done = i = _RF_SyncWord16
            End If
            If Done Then
                i = Asc(Mid(RecData, 7, 1))
            End If

            If Done Then
                Dim dataStart As Integer = 9
                RecData = Mid(RFrecvData, dataStart)
            End If

            Pack_Len_Rec = Len(RecData)

            RECD_read = (Pack_Len_Rec = 0)
        Else

            If _DebugMode Then RaiseEvent BeforeSendData(sendStr)

            Comm_Output = sendStr

            If IsProDevice Then
                If ProTestModeEnabled Then
                    If cmd = "µ" Then
                        System.Windows.Forms.Application.DoEvents()
                        retcode = DatenpaketFehlercode.OK_aber_keine_Daten
                        Exit Function
                    End If
                End If
            End If

            If _DebugMode Then StopTimer1(TIMER_START)
            System.Windows.Forms.Application.DoEvents()

            If _RequestDestinationIsLocalListener Then
                retinfo = DIALOG_NO_DATA
                retcode = DatenpaketFehlercode.OK_aber_keine_Daten
                Exit Function
            End If
RetryToReadData:
            If DestIsBLE Then
                xTimer(xwait + 5000, TIMER_START)
            Else
                If (bCmd = &H6C) AndAlso (DeviceTyp = &H52) Then
                    xTimer(xwait + 1000, TIMER_START)
                Else
                    xTimer(xwait, TIMER_START)
                End If
            End If
            RECD_read = True

            Pack_Len_Max = -1
            RecData = ""

            Do
                i1 = Get_CommData(RecData)
                If i1 < 0 Then
                    retinfo = RecData : retcode = i1 : Exit Function
                ElseIf i1 > 0 Then
                    Pack_Len_Rec = Len(RecData)
                    If Pack_Len_Rec > &HFF Then Exit Do
                    If ProTestModeEnabled Then
                        If Pack_Len_Rec > 2 Then
                            If Pack_Len_Max = -1 Then Pack_Len_Max = Asc(Mid(RecData, 3, 1)) : Pack_Len_Max = Pack_Len_Max + SendLen
                            If Pack_Len_Rec = Pack_Len_Max Then RECD_read = False : Exit Do
                        End If
                    ElseIf DestIsIP OrElse DestIsBLE OrElse DestIsBLEDongle Then
                        If Pack_Len_Rec >= SendLen Then
                            If Pack_Len_Max = -1 Then Pack_Len_Max = Asc(Mid(RecData, SendLen, 1)) : Pack_Len_Max = Pack_Len_Max + SendLen
                            If Pack_Len_Rec = Pack_Len_Max Then RECD_read = False : Exit Do
                        End If
                    Else
                        If Pack_Len_Rec > 1 Then
                            If Pack_Len_Max = -1 Then Pack_Len_Max = Asc(Mid(RecData, 2, 1)) : Pack_Len_Max = Pack_Len_Max + SendLen
                            If Pack_Len_Rec = Pack_Len_Max Then RECD_read = False : Exit Do
                        End If
                    End If
                    xTimer(xwait, TIMER_START)
                Else
                    System.Windows.Forms.Application.DoEvents()
                End If

                If _ScrollLockEnabled Then
                    If Not My.Computer.Keyboard.ScrollLock Then
                        If xTimer(0, TIMER_DONE) Then
                            Exit Do
                        End If
                    End If
                Else
                    If xTimer(0, TIMER_DONE) Then
                        Exit Do
                    End If
                End If
            Loop

        End If

        If _DebugMode Then RaiseEvent ReceivedData(RecData)

        If RECD_read Then
            If _GenerateTestData Then
                If Pack_Len_Rec = 0 Then
                    If ProTestModeEnabled Then
                        Select Case cmd
                            Case "!", """", "#", "$", "%", "&"
                                RecData = GenTestData_2X(bCmd, cmd2)
                                Pack_Len_Rec = Len(RecData)
                            Case ":", ";", "<", "=", ">", "?"
                                If Not IsACMDevice Then
                                    RecData = GenTestData_3X(bCmd, cmd2, sendbuf(4), sendbuf(5))
                                    Pack_Len_Rec = Len(RecData)
                                End If
                            Case "G"
                                If Not IsACMDevice Then
                                    RecData = GenTestData_G(cmd2)
                                    Pack_Len_Rec = Len(RecData)
                                End If
                            Case Chr(&H81)
                                RecData = GenTestData_OK(bCmd, cmd2)
                                Pack_Len_Rec = Len(RecData)
                            Case Chr(&H82)
                                RecData = GenTestData_B4(bCmd, cmd2)
                                Pack_Len_Rec = Len(RecData)
                            Case Chr(&HDB)
                                RecData = GenTestData_OK(bCmd, cmd2)
                                Pack_Len_Rec = Len(RecData)
                        End Select
                        If Pack_Len_Rec > 0 Then RECD_read = False
                    Else
                        RecData = GenAppReturnData(bCmd, cmd2, DeviceTyp, DeviceSNr)
                        Pack_Len_Rec = Len(RecData)
                        RECD_read = False
                    End If
                End If
            End If
        End If

        If RECD_read Then

            If RecData <> "" Then
                retinfo = HexAsciiStr(RecData, True)
                retcode = DatenpaketFehlercode.Auswertefehler
            ElseIf firstUnpackError <> 0 Then
                retinfo = "ErrorCode: " & firstUnpackError
                retcode = DatenpaketFehlercode.Paket_konnte_nicht_entpackt_werden
            Else
                retinfo = ""
                retcode = DatenpaketFehlercode.Timeout
            End If

        Else
            If _DebugMode Then
                Dim the_ms As Integer = StopTimer1(TIMER_DONE)
                Insert_DeviceSNr(the_ms, &HFB, recvbuf)
            End If
            System.Windows.Forms.Application.DoEvents()


            recvbuf(0) = CByte(Pack_Len_Rec)
            recvbufX(0) = recvbuf(0)
            For i = 1 To Pack_Len_Rec
                recvbuf(i) = CByte(Asc(Mid(RecData, i, 1)))
                recvbufX(i) = recvbuf(i)
            Next

            If ProTestModeEnabled Then
                Done = recvbuf(1) = &H61
                If Done Then Done = recvbuf(2) = bCmd
                If SFPDlg Then
                    i6 = 9
                Else
                    i6 = 4
                End If
                If Done Then
                    Select Case recvbuf(i6)
                        Case &H0
                        Case &H2
                            retcode = DatenpaketFehlercode.Kommando_konnte_nicht_ausgefuehrt_werden
                            NoAnswerData = True
                        Case Else
                            If Not IsACMDevice Then
                                If cmd = "G" Then
                                    Select Case recvbuf(i6)
                                        Case &H1
                                            retcode = DatenpaketFehlercode.Transponder_lesen_ELS_Keine_Karte_im_HF_Feld
                                            IsWaitDialog = True
                                        Case &H3
                                            retcode = DatenpaketFehlercode.Transponder_lesen_ELS_Timeout
                                            IsWaitDialog = True
                                        Case &H4
                                            retcode = DatenpaketFehlercode.Transponder_lesen_ELS_Interner_Fehler
                                            IsWaitDialog = True
                                        Case Else
                                            retcode = recvbuf(i6) : NoAnswerData = True
                                    End Select
                                Else
                                    retcode = recvbuf(i6) : NoAnswerData = True
                                End If
                            Else
                                retcode = recvbuf(i6) : NoAnswerData = True
                            End If
                    End Select
                End If
                i7 = recvbuf(3)
                CRCok = False
                If Done Then
                    crc1 = recvbuf(Pack_Len_Rec - 4)
                    crc2 = recvbuf(Pack_Len_Rec - 3)
                    crc3 = recvbuf(Pack_Len_Rec - 2)
                    crc4 = recvbuf(Pack_Len_Rec - 1)
                    crcT = hex0(crc4, 2) & hex0(crc3, 2) & hex0(crc2, 2) & hex0(crc1, 2)
                    crcI = valHexStrI(crcT)
                    crcT = ""
                    For i = 2 To Pack_Len_Rec - 5
                        crcT = crcT & hex0(recvbuf(i), 2)
                    Next
                    crcC = CRC32(crcT)
                    Done = (crcI = crcC)
                    CRCok = Not Done
                End If
                If Done Then Done = recvbuf(Pack_Len_Rec) = 13
                If NoAnswerData Then
                    If Not (Done) Then
                        retinfo = hex0(recvbuf(1), 2)
                        For i = 2 To Pack_Len_Rec
                            retinfo = retinfo & " " & hex0(recvbuf(i), 2)
                        Next
                        If CRCok Then
                            retcode = DatenpaketFehlercode.CRC_Fehler
                        Else
                            retcode = DatenpaketFehlercode.Auswertefehler
                        End If
                    End If
                ElseIf Done AndAlso i7 = 1 AndAlso Not (IsWaitDialog) Then
                    retinfo = DIALOG_OK : retcode = DatenpaketFehlercode.OK_aber_keine_Daten
                Else
                    retinfo = ""
                    If Done Then

                        If SFPDlg Then
                            For i = 1 To i7
                                retinfo = retinfo & hex0(recvbuf(3 + i), 2)
                            Next
                        Else
                            For i = 1 To i7 - 1
                                retinfo = retinfo & hex0(recvbuf(4 + i), 2)
                            Next
                        End If

                    Else
                        retinfo = hex0(recvbuf(1), 2)
                        For i = 2 To Pack_Len_Rec
                            retinfo = retinfo & " " & hex0(recvbuf(i), 2)
                        Next
                        If CRCok Then
                            retcode = DatenpaketFehlercode.CRC_Fehler
                            Exit Function
                        Else
                            retcode = DatenpaketFehlercode.Auswertefehler
                            Exit Function
                        End If
                    End If
                    Send_Data_Request = retcode = DatenpaketFehlercode.OK
                End If

            ElseIf DestIsRFStick OrElse DestIsIP OrElse DestIsBLE OrElse DestIsBLEDongle Then
                If Done OrElse DestIsIP OrElse DestIsBLE OrElse DestIsBLEDongle Then
                    If Not Done Then Done = True
                    If Not (DisableProSNrCheck) Then
                        Done = recvbuf(1) = SourceTyp
                    End If
                End If
                If Done AndAlso Not (DisableProSNrCheck) Then
                    Done = SourceSNr = Extract_DeviceSNr(2, recvbuf)
                End If
                If bCmd = &H62 AndAlso DeviceSNr = -1 Then
                    DisableProSNrCheck = True
                End If
                If bIsEnergy AndAlso DeviceSNr = -1 Then
                    DisableProSNrCheck = True
                End If
                If Done AndAlso Not (DisableProSNrCheck) Then
                    Done = recvbuf(6) = DeviceTyp
                End If
                If Done AndAlso Not (DisableProSNrCheck) Then
                    Done = DeviceSNr = Extract_DeviceSNr(7, recvbuf)
                End If
                DisableProSNrCheck = False
                If _DLL_Mode = 2 Then
                    If Done Then
                        retinfo = HexAsciiStr(RecData, False)
                        retcode = DatenpaketFehlercode.OK
                        Send_Data_Request = True
                    Else
                        retinfo = HexAsciiStr(RecData, True)
                        retcode = DatenpaketFehlercode.Auswertefehler
                    End If
                    Exit Function
                End If
                If Not Done Then
                    If _DebugMode Then
                        Dim rSrc As Integer = recvbuf(1)
                        Dim rSNr As Integer = Extract_DeviceSNr(2, recvbuf)
                        Dim sTyp As Integer = recvbuf(6)
                        Dim sSNr As Integer = Extract_DeviceSNr(7, recvbuf)

                        Dim rg As String = hex0(sTyp, 2) & "." & hex0(sSNr, 8) & " -> " & hex0(rSrc, 2) & "." & hex0(rSNr, 8)

                        RaiseEvent ReceivedDataInfo("Packet destination error: " & rg & " (Length=" & recvbuf(0) & ") occurred.!")
                        RaiseEvent ReceivedDataInfo("Waiting for next packet ...")
                    End If

                    System.Array.Clear(recvbuf, 0, recvbuf.Length)
                    System.Array.Clear(recvbufX, 0, recvbufX.Length)
                    xwait = 800
                    GoTo RetryToReadData
                Else
                    i1 = UnpackPacket_RF(DeviceTyp, DeviceSNr)
                    If i1 < 0 Then
                        If _DebugMode Then
                            RaiseEvent ReceivedDataInfo("UnpackData error: " & i1 & " occurred.!")
                        End If
                        If firstUnpackError = 0 AndAlso Not (_RF_NoWaitNextPacket) Then
                            firstUnpackError = i1
                            If _DebugMode Then
                                RaiseEvent ReceivedDataInfo("Waiting for next packet ...")
                            End If
                            System.Array.Clear(recvbuf, 0, recvbuf.Length)
                            System.Array.Clear(recvbufX, 0, recvbufX.Length)
                            xwait = 800
                            GoTo RetryToReadData
                        Else
                            retinfo = "ErrorCode: " & i1
                            retcode = DatenpaketFehlercode.Paket_konnte_nicht_entpackt_werden
                        End If
                    Else
                        recvbuf(0) = i1 And &HFF
                        If recvbuf(1) = &H60 OrElse recvbuf(1) = &H61 Then
                            If _DebugMode Then
                                If recvbuf(1) = &H60 Then
                                    RaiseEvent ReceivedDataInfo("Event(s) dialog: 0x60 received ...")
                                Else
                                    RaiseEvent ReceivedDataInfo("Alive dialog: 0x61 received ...")
                                End If
                                RaiseEvent ReceivedDataInfo("Waiting for next packet ...")
                            End If
                            System.Array.Clear(recvbuf, 0, recvbuf.Length)
                            System.Array.Clear(recvbufX, 0, recvbufX.Length)
                            xwait = 800
                            GoTo RetryToReadData
                        End If
                        If Done Then
                            Done = recvbuf(1) = bCmd
                        End If
                        If Done Then
                            i1 = i1 - 2
                            Done = recvbuf(2) = CByte(i1 And &HFF)
                        End If
                        If Done Then
                            Select Case recvbuf(3)
                                Case &H0
                                Case Else
                                    retcode = recvbuf(3) : NoAnswerData = True
                            End Select
                        End If
                        If Not Done Then
                            retinfo = hex0(recvbuf(1), 2)
                            For i = 2 To recvbuf(0)
                                retinfo = retinfo & " " & hex0(recvbuf(i), 2)
                            Next
                            retcode = DatenpaketFehlercode.Auswertefehler
                        ElseIf Not NoAnswerData Then
                            StopTimer2(TIMER_START)
                            i1 = i1 - 1
                            If i1 = 0 Then
                                If _TestMode2Enabled Then
                                    retinfo = DIALOG_OK
                                End If
                                retcode = DatenpaketFehlercode.OK_aber_keine_Daten
                            Else
                                retinfo = Build_PRO_ReturnData_RF(bCmd, cmd2, i1)
                                Send_Data_Request = True
                            End If
                        End If
                    End If
                End If
            Else
                Done = recvbuf(1) = &H61
                If Not Done Then
                    Done = recvbuf(1) = &H41
                End If
                If Done AndAlso Not (DisableProSNrCheck) Then
                    Done = recvbuf(3) = SourceTyp
                End If
                If Done AndAlso Not (DisableProSNrCheck) Then
                    Done = SourceSNr = Extract_DeviceSNr(4, recvbuf)
                End If
                If bCmd = &H62 AndAlso DeviceSNr = -1 Then
                    DisableProSNrCheck = True
                End If
                If Done AndAlso Not (DisableProSNrCheck) Then
                    Done = recvbuf(8) = DeviceTyp
                End If
                If Done AndAlso Not (DisableProSNrCheck) Then
                    Done = DeviceSNr = Extract_DeviceSNr(9, recvbuf)
                End If
                DisableProSNrCheck = False
                i7 = recvbuf(2)
                CRCok = False
                If (Done) Then
                    crc1 = recvbuf(Pack_Len_Rec - 4)
                    crc2 = recvbuf(Pack_Len_Rec - 3)
                    crc3 = recvbuf(Pack_Len_Rec - 2)
                    crc4 = recvbuf(Pack_Len_Rec - 1)
                    crcT = hex0(crc4, 2) & hex0(crc3, 2) & hex0(crc2, 2) & hex0(crc1, 2)
                    crcI = valHexStrI(crcT)
                    crcC = CRC32_SOLTEDOR_Block_BV(-1, recvbuf(2), i7 + 1)
                    Done = (crcI = crcC)
                    CRCok = Not Done
                End If
                If Done Then Done = recvbuf(Pack_Len_Rec) = 13
                If _DLL_Mode = 2 Then
                    If Done Then
                        retinfo = HexAsciiStr(Mid(RecData, 3, Pack_Len_Rec - 7), False)
                        retcode = DatenpaketFehlercode.OK
                        Send_Data_Request = True
                    Else
                        retinfo = HexAsciiStr(RecData, True)
                        If CRCok Then
                            retcode = DatenpaketFehlercode.CRC_Fehler
                        Else
                            retcode = DatenpaketFehlercode.Auswertefehler
                        End If
                    End If
                    Exit Function
                End If
                If Done Then
                    i7 = UnpackPacket_RS232(DeviceTyp, DeviceSNr)
                    If (i7 < 0) Then
                        retinfo = "ErrorCode: " & i7
                        retcode = DatenpaketFehlercode.Paket_konnte_nicht_entpackt_werden
                        Exit Function
                    End If
                End If
                recvbuf(0) = (2 + i7 + 1) And &HFF
                recvbuf(2) = i7 And &HFF

                i = 2 + i7 + 1
                If i < recvbuf.Length Then recvbuf(i) = 13

                If Done Then
                    Done = recvbuf(3) = bCmd
                End If
                If Done Then
                    i7 = i7 - 2
                    Done = recvbuf(4) = CByte(i7 And &HFF)
                End If
                If Done Then
                    Select Case recvbuf(5)
                        Case &H0
                        Case Else
                            retcode = recvbuf(5) : NoAnswerData = True
                    End Select
                End If
                If Not (Done) Then
                    retinfo = hex0(recvbuf(1), 2)
                    For i = 2 To recvbuf(0)
                        retinfo = retinfo & " " & hex0(recvbuf(i), 2)
                    Next
                    If CRCok Then
                        retcode = DatenpaketFehlercode.CRC_Fehler
                    Else
                        retcode = DatenpaketFehlercode.Auswertefehler
                    End If
                ElseIf Not (NoAnswerData) Then
                    i7 = i7 - 1
                    If i7 = 0 Then
                        If _TestMode2Enabled Then
                            retinfo = DIALOG_OK
                        End If
                        retcode = DatenpaketFehlercode.OK_aber_keine_Daten
                    Else
                        retinfo = Build_PRO_ReturnData_RS232(bCmd, cmd2, i7)
                        Send_Data_Request = True
                    End If
                End If
            End If
        End If
    End Function

    Private Function str0(ByVal x As Integer, ByVal stellen As Integer) As String
        str0 = Right(StringS("0", stellen) & x, stellen)
    End Function

    Private Function strS(ByVal x As Integer, ByVal stellen As Integer) As String
        strS = Right(StringS(" ", stellen) & x, stellen)
    End Function

    Private Function xTimer(ByVal msec As Integer, ByVal mode As Integer) As Boolean
        Static xTimer_Start As Integer
        Static xTimer_Wait As Integer
        Dim Time_i As Integer

        Select Case mode
            Case TIMER_START : xTimer_Start = Get_TickCount : xTimer_Wait = msec
            Case TIMER_DONE
                Time_i = Get_TickCount
                If ((xTimer_Start > Time_i) OrElse (Time_i - xTimer_Start >= xTimer_Wait)) Then
                    xTimer_Wait = 0
                    xTimer = True
                End If
        End Select
    End Function

    Private Function pTimer(ByVal msec As Integer, ByVal mode As Integer) As Boolean
        Static pTimer_Start As Integer
        Static pTimer_Wait As Integer
        Dim Time_i As Integer

        Select Case mode
            Case TIMER_START : pTimer_Start = Get_TickCount : pTimer_Wait = msec
            Case TIMER_DONE
                Time_i = Get_TickCount
                If ((pTimer_Start > Time_i) OrElse (Time_i - pTimer_Start >= pTimer_Wait)) Then
                    pTimer_Wait = 0
                    pTimer = True
                End If
        End Select
    End Function

    Private Function wTimer(ByVal msec As Integer, ByVal mode As Integer) As Boolean
        Static wTimer_Start As Integer
        Static wTimer_Wait As Integer
        Dim Time_i As Integer

        Select Case mode
            Case TIMER_START : wTimer_Start = Get_TickCount : wTimer_Wait = msec
            Case TIMER_DONE
                Time_i = Get_TickCount
                If ((wTimer_Start > Time_i) OrElse (Time_i - wTimer_Start >= wTimer_Wait)) Then
                    wTimer_Wait = 0
                    wTimer = True
                End If
        End Select
    End Function

    Private Function ByteArrayToString(ByVal b() As Byte) As String
        Dim sb As StringBuilder = New StringBuilder()
        Dim i As Integer, Length As Integer
        Length = b.Length
        If Length = 0 Then Return ""
        For i = 0 To Length - 1
            sb.Append(Chr(b(i)))
        Next i
        Return sb.ToString
    End Function

    Private Function StringToByteArray(ByVal s As String) As Byte()
        Dim Buf() As Byte = Nothing
        Dim pos, Length As Integer
        Length = Len(s)
        If Length = 0 Then Return Buf
        ReDim Buf(Length - 1)
        For pos = 1 To Length
            Buf(pos - 1) = Asc(Mid(s, pos, 1)) And &HFF
        Next
        Return Buf
    End Function

    Private Function valHexStrB(ByVal v As String) As Byte
        On Error GoTo L1
        valHexStrB = CByte("&H" & v)
L0:
        Exit Function
L1:
        Resume L0
    End Function


    Private Function Get_TickCount() As Integer
        Get_TickCount = My.Computer.Clock.TickCount And &H3FFFFFFF
    End Function

    Private Function StopTimer1(ByVal action As Integer) As Integer
        Static StopTimer1_Start As Integer
        Dim x As Integer, y As Integer
        If action = TIMER_START Then
            StopTimer1_Start = Get_TickCount
        Else
            x = Get_TickCount
            y = x - StopTimer1_Start
            If y < 0 Then y = x
            StopTimer1 = y
        End If
    End Function

    Private Function StopTimer2(ByVal action As Integer) As Integer
        Static StopTimer2_Start As Integer
        Dim x As Integer, y As Integer
        If action = TIMER_START Then
            StopTimer2_Start = Get_TickCount
        Else
            x = Get_TickCount
            y = x - StopTimer2_Start
            If y < 0 Then y = x
            StopTimer2 = y
        End If
    End Function

    Public Function Get_SendBufDebug() As String
        If Not _DebugMode Then Return "<no debug>"

        On Error Resume Next

        Dim s1, s2 As String
        Dim i, j As Integer

        j = sendbuf(0)
        If j = 0 Then
            Get_SendBufDebug = "<no data>"
        Else
            s1 = StringS(".", j * 3)
            s2 = StringS(".", j)
            Dim x, y As Integer
            x = 1
            y = 1
            For i = 1 To j
                If sendbuf(i) < &H10 Then
                    Mid(s1, x, 1) = "0"
                    Mid(s1, x + 1, 1) = Hex(sendbuf(i))
                Else
                    Mid(s1, x, 2) = Hex(sendbuf(i))
                    If sendbuf(i) > &H1F Then
                        Mid(s2, y, 1) = Chr(sendbuf(i))
                    End If
                End If
                x = x + 3
                y = y + 1
            Next
            System.Array.Clear(sendbuf, 0, sendbuf.Length)
            Get_SendBufDebug = Mid(s1, 1, x - 2) & "  <" & s2 & ">"
        End If
    End Function

    Public Function Get_RecvBufDebugX() As String
        If Not _DebugMode Then Return "<no debug>"

        On Error Resume Next

        Dim s1, s2 As String
        Dim i, j As Integer

        j = recvbufX(0)
        If j = 0 Then
            Get_RecvBufDebugX = "<no data>"
        Else
            s1 = StringS(".", j * 3)
            s2 = StringS(".", j)
            Dim x, y As Integer
            x = 1
            y = 1
            For i = 1 To j
                If recvbufX(i) < &H10 Then
                    Mid(s1, x, 1) = "0"
                    Mid(s1, x + 1, 1) = Hex(recvbufX(i))
                Else
                    Mid(s1, x, 2) = Hex(recvbufX(i))
                    If recvbufX(i) > &H1F Then
                        Mid(s2, y, 1) = Chr(recvbufX(i))
                    End If
                End If
                x = x + 3
                y = y + 1
            Next
            System.Array.Clear(recvbufX, 0, recvbufX.Length)
            Get_RecvBufDebugX = Mid(s1, 1, x - 2) & "  <" & s2 & ">"
        End If
    End Function

    Public Function Get_RecvBufDebug() As String
        If Not _DebugMode Then Return "<no debug>"

        On Error Resume Next

        Dim s1, s2 As String
        Dim i, j As Integer

        j = recvbuf(0)
        If j = 0 Then
            Get_RecvBufDebug = "<no data>"
        Else
            s1 = StringS(".", j * 3)
            s2 = StringS(".", j)
            Dim x, y, z As Integer
            x = 1
            y = 1
            For i = 1 To j
                If recvbuf(i) < &H10 Then
                    Mid(s1, x, 1) = "0"
                    Mid(s1, x + 1, 1) = Hex(recvbuf(i))
                Else
                    Mid(s1, x, 2) = Hex(recvbuf(i))
                    If recvbuf(i) > &H1F Then
                        Mid(s2, y, 1) = Chr(recvbuf(i))
                    End If
                End If
                x = x + 3
                y = y + 1
            Next
            z = Extract_DeviceSNr(&HFB, recvbuf)
            System.Array.Clear(recvbuf, 0, recvbuf.Length)
            Get_RecvBufDebug = "[" & z & "ms] " & Mid(s1, 1, x - 2) & "  <" & s2 & ">"
        End If
    End Function

    Public Function Get_RecvBufDebug_RF() As String
        If Not _DebugMode Then Return "<no debug>"
        If RFrecvData Is Nothing Then Return "<no RF-data>"

        Dim s1, s2 As String
        Dim i, j As Integer

        j = Len(RFrecvData)
        If j = 0 Then
            Get_RecvBufDebug_RF = "<no RF-data>"
        Else
            s1 = StringS(".", j * 3)
            s2 = StringS(".", j)
            Dim x, y, z, charCode As Integer
            x = 1
            y = 1
            For i = 1 To j
                charCode = Asc(Mid(RFrecvData, i, 1))
                If charCode < &H10 Then
                    Mid(s1, x, 1) = "0"
                    Mid(s1, x + 1, 1) = Hex(charCode)
                Else
                    Mid(s1, x, 2) = Hex(charCode)
                    If charCode > &H1F Then
                        Mid(s2, y, 1) = Chr(charCode)
                    End If
                End If
                x = x + 3
                y = y + 1
            Next
            z = Extract_DeviceSNr(&HFB, recvbuf)
            System.Array.Clear(recvbuf, 0, recvbuf.Length)
            Get_RecvBufDebug_RF = "[" & z & "ms] " & Mid(s1, 1, x - 2) & "  <" & s2 & ">"
        End If
    End Function

    Private Function MOD16(ByVal value As Integer) As Byte
        Do While value Mod 16
            value = value + 1
        Loop
        MOD16 = value And &HFF
    End Function

    Public Property PRO_PruefModus() As Boolean
        Get
            PRO_PruefModus = ProTestModeEnabled
        End Get
        Set(ByVal value As Boolean)
            ProTestModeEnabled = value
        End Set
    End Property

    Public Property PruefModus2() As Boolean
        Get
            PruefModus2 = _TestMode2Enabled
        End Get
        Set(ByVal value As Boolean)
            _TestMode2Enabled = value
        End Set
    End Property

    Public Property ScrollLockEnabled() As Boolean
        Get
            ScrollLockEnabled = _ScrollLockEnabled
        End Get
        Set(ByVal value As Boolean)
            _ScrollLockEnabled = value
        End Set
    End Property

    Public Property TestModeRandomCmd() As Boolean
        Get
            TestModeRandomCmd = _TestModeRandomCmd
        End Get
        Set(ByVal value As Boolean)
            _TestModeRandomCmd = value
        End Set
    End Property

    Public WriteOnly Property PRO_DisableSNrCheck() As Boolean
        Set(ByVal value As Boolean)
            DisableProSNrCheck = value
        End Set
    End Property

    Private Function xLastDay(ByVal monat As Integer, ByVal jahr As Integer) As Integer
        Select Case monat
            Case 2 : If jahr Mod 4 = 0 Then xLastDay = 29 Else xLastDay = 28
            Case 4, 6, 9, 11
                xLastDay = 30
            Case Else
                xLastDay = 31
        End Select
    End Function

    Public Sub PRO_Insert_Gueltig(ByVal gu As Double, ByVal idx As Integer, ByRef Buffer() As Byte)
        Dim s As String = Right(StringS("0", 9) + CStr(gu), 10)
        Dim pair As String

        Select Case CInt(Val(Right(s, 2)))
            Case 0, 5, 10, 15, 20, 25, 30, 35, 40, 45, 50, 55
                GoTo L0
            Case 1 To 4 : Mid(s, 9, 2) = "00"
            Case 6 To 9 : Mid(s, 9, 2) = "05"
            Case 11 To 14 : Mid(s, 9, 2) = "10"
            Case 16 To 19 : Mid(s, 9, 2) = "15"
            Case 21 To 24 : Mid(s, 9, 2) = "20"
            Case 26 To 29 : Mid(s, 9, 2) = "25"
            Case 31 To 34 : Mid(s, 9, 2) = "30"
            Case 36 To 39 : Mid(s, 9, 2) = "35"
            Case 41 To 44 : Mid(s, 9, 2) = "40"
            Case 46 To 49 : Mid(s, 9, 2) = "45"
            Case 56 To 59 : Mid(s, 9, 2) = "55"
            Case Else : Mid(s, 9, 2) = "50"
        End Select

L0:
        For i As Integer = 1 To 10 Step 2
            pair = Mid(s, i, 2)
            Buffer(idx) = CByte(pair)
            idx = idx + 1
        Next
    End Sub


    Private Function RF_SequenceNo() As Byte
        ' Packetnummer 1-255
        If _RF_SequenceNo = &HFF Then
            _RF_SequenceNo = 1
        Else
            _RF_SequenceNo += 1
        End If
        RF_SequenceNo = _RF_SequenceNo
    End Function


    Private Function GenAppReturnData(ByVal bCmd As Byte, ByVal cmd2 As String, ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer) As String
        Dim x1(0 To 255) As Byte
        Dim x2(0 To 255) As Byte

        Dim Data_d(), RoutingInfo(), DeviceSNr_0(4) As Byte
        Dim crc As String
        Dim utc As Long
        Dim len2 As Integer

        If cmd2 = "U" Then
            ReDim Data_d(2)
            Data_d(0) = bCmd
            Data_d(1) = &H1
            Data_d(2) = &HFD
        ElseIf cmd2 = "B4" Then
            ReDim Data_d(4)
            Data_d(0) = bCmd
            Data_d(1) = &H3
            Data_d(2) = &H0
            Data_d(3) = &H7B
            Data_d(4) = &HD7
        ElseIf cmd2 = "DA" Then
            ReDim Data_d(18)
            Data_d(0) = bCmd
            Data_d(1) = &H11
            Data_d(2) = &H0
            Data_d(3) = &H1
            Data_d(4) = &H80
            Data_d(5) = &H3
            Data_d(6) = &H1
        ElseIf cmd2 = "FA" Then
            ReDim Data_d(52)
            Data_d(0) = bCmd
            Data_d(1) = &H33
            Data_d(2) = &H0
            For len2 = 1 To 40
                Data_d(12 + len2) = &HFF
            Next
        ElseIf cmd2 = "BA" Then
            ReDim Data_d(21)
            Data_d(0) = bCmd
            Data_d(1) = &H14
            Data_d(2) = &H0
            Data_d(3) = &H1
            Data_d(4) = &HA0
            Data_d(5) = &H86
            Data_d(6) = &H1
            Data_d(7) = &H0
            Data_d(8) = &H42
            Data_d(9) = &HE
            Data_d(10) = &H88
            Data_d(11) = &H13
            Data_d(12) = &H0
            Data_d(13) = &H0
            Data_d(14) = &H5A
            Data_d(15) = &H0
        ElseIf cmd2 = "U4" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &H1
        ElseIf cmd2 = "V4" Then
            ReDim Data_d(11)
            Data_d(0) = bCmd
            Data_d(1) = &HA
            Data_d(2) = &H0
            Data_d(3) = &H1
            Data_d(4) = &H1
        ElseIf cmd2 = "W4" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &H1
        ElseIf cmd2 = "X4" Then
            ReDim Data_d(2)
            Data_d(0) = bCmd
            Data_d(1) = &H1
            Data_d(2) = &H0
        ElseIf cmd2 = "Y4" Then
            ReDim Data_d(4)
            Data_d(0) = bCmd
            Data_d(1) = &H3
            Data_d(2) = &H0
            Data_d(3) = &H0
            Data_d(4) = &H1
        ElseIf cmd2 = "Y6" Then
            ReDim Data_d(20)
            Data_d(0) = bCmd
            Data_d(1) = &H13
            Data_d(2) = &H0
            Data_d(3) = &H1
            Data_d(4) = &H3
            For len2 = 1 To 16
                Data_d(4 + len2) = &HFF
            Next
        ElseIf cmd2 = "X6" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &H1
        ElseIf cmd2 = "W6" Then
            ReDim Data_d(28)
            Data_d(0) = bCmd
            Data_d(1) = &H1B
            Data_d(2) = &H0
            Data_d(3) = &H1
            Data_d(4) = &H3
            For len2 = 1 To 24
                Data_d(4 + len2) = &HFF
            Next
        ElseIf cmd2 = "V6" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &H1
        ElseIf cmd2 = "[6" Then
            ReDim Data_d(16)
            Data_d(0) = bCmd
            Data_d(1) = &HF
            Data_d(2) = &H0
        ElseIf cmd2 = "IA" Then
            ReDim Data_d(16)
            Data_d(0) = bCmd
            Data_d(1) = &HF
            Data_d(2) = &H0
            Data_d(3) = &H45
            For len2 = 1 To 13
                Data_d(3 + len2) = len2
            Next
        ElseIf cmd2 = "JA" Then
            ReDim Data_d(15)
            Data_d(0) = bCmd
            Data_d(1) = &HE
            Data_d(2) = &H0
            Data_d(3) = &HA
            Data_d(4) = &H0
            Data_d(5) = &H1
            For len2 = 1 To 10
                Data_d(5 + len2) = len2
            Next
        ElseIf cmd2 = "B6" Then
            ReDim Data_d(14)
            Data_d(0) = bCmd
            Data_d(1) = &HD
            Data_d(2) = &H0
        ElseIf cmd2 = "E6" Then
            ReDim Data_d(27)
            Data_d(0) = bCmd
            Data_d(1) = &H1A
            Data_d(2) = &H0
            For len2 = 1 To 25
                Select Case len2
                    Case 7 To 22
                        Data_d(2 + len2) = &HFF
                    Case Else
                        Data_d(2 + len2) = &H0
                End Select
            Next
        ElseIf cmd2 = "F6" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &H81
        ElseIf cmd2 = "]6" Then
            ReDim Data_d(13)
            Data_d(0) = bCmd
            Data_d(1) = &HC
            Data_d(2) = &H0
            Data_d(3) = &H1

            Data_d(4) = &H2

            Data_d(5) = &H45
            For len2 = 1 To 7
                Data_d(5 + len2) = len2
            Next
            Data_d(13) = &H0
        ElseIf cmd2 = "\6" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &H1
        ElseIf cmd2 = "^6" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &H1
        ElseIf cmd2 = "F4" Then
            ReDim Data_d(21)
            Data_d(0) = bCmd
            Data_d(1) = &H14
            Data_d(2) = &H0
            Data_d(3) = &H1
            Data_d(4) = &H45
            Data_d(5) = &H80
            Data_d(6) = &H0
            Data_d(7) = &H0
            Data_d(8) = &H0
            Data_d(9) = &H1
            Data_d(10) = &H2
            Data_d(11) = &H3
            Data_d(12) = &H4
            Data_d(13) = &HA0
            Data_d(14) = &H72
            Data_d(15) = &H41
            Data_d(16) = &HDF
            Data_d(17) = &HCE
            Data_d(18) = &H41
            Data_d(19) = &H17
            Data_d(20) = &H1
            Data_d(21) = &H0
        ElseIf cmd2 = "I4" Then
            ReDim Data_d(6)
            Data_d(0) = bCmd
            Data_d(1) = &H5
            Data_d(2) = &H0
            Data_d(3) = &H1
            Data_d(4) = &H0
            Data_d(5) = &H2
            Data_d(6) = &H0
        ElseIf cmd2 = "E4" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &H2
        ElseIf cmd2 = "G4" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &H2
        ElseIf cmd2 = "T4" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &HD
        ElseIf cmd2 = "P4" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &H1
        ElseIf cmd2 = "Q4" Then
            ReDim Data_d(16)
            Data_d(0) = bCmd
            Data_d(1) = &HF
            Data_d(2) = &H0
            Data_d(3) = &H1
            Data_d(4) = &H2
        ElseIf cmd2 = "R4" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &H2
        ElseIf cmd2 = "O4" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &H85
        ElseIf cmd2 = "K4" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &H3
        ElseIf cmd2 = "L4" Then
            ReDim Data_d(14)
            Data_d(0) = bCmd
            Data_d(1) = &HD
            Data_d(2) = &H0
            Data_d(3) = &H1
            Data_d(4) = &H2
        ElseIf cmd2 = "M4" Then
            ReDim Data_d(3)
            Data_d(0) = bCmd
            Data_d(1) = &H2
            Data_d(2) = &H0
            Data_d(3) = &H2
        ElseIf cmd2 = "0x00" Then
            ReDim Data_d(5)
            Data_d(0) = bCmd
            Data_d(1) = &H4
            Data_d(2) = &H0
            Data_d(3) = &HC
            Data_d(4) = &H1
            Data_d(5) = &H2
        ElseIf cmd2 = "0x01" Then
            ReDim Data_d(2)
            Data_d(0) = bCmd
            Data_d(1) = &H1
            Data_d(2) = &H1
        Else
            ReDim Data_d(2)
            Data_d(0) = bCmd
            Data_d(1) = &H1
            Data_d(2) = &H0
        End If

        RoutingInfo = Build_RoutingInfo(SourceTyp, SourceSNr)

        DeviceSNr_0(0) = DeviceTyp
        Insert_DeviceSNr(DeviceSNr, 1, DeviceSNr_0)

        utc = Set_DateTimeS_1970(System.DateTime.UtcNow)

        Dim len1, len3, cnt As Integer
        len1 = DIALOGS_packPacket3(x2(0), x2.Length, RoutingInfo(0), utc, cnt, 0, 0, Data_d(0), Data_d.Length, DeviceSNr_0(0))

        If len1 < 0 Then
            RaiseError(100, "DOMCOM.GenAppReturnData() - DIALOGS_packPacket() returned Error Code: 0x" & Hex(len1))
        End If

        len2 = len1

        x1(0) = (2 + len2 + 4 + 1) And &HFF
        x1(1) = &H61
        x1(2) = len2 And &HFF
        System.Array.Copy(x2, 0, x1, 3, len2)
        len3 = CRC32_SOLTEDOR_Block_BV(-1, x1(2), len2 + 1)
        crc = hex0(len3, 8)
        len2 = len2 + 3
        x1(len2) = valHexStrB(Mid(crc, 7, 2))
        len2 = len2 + 1
        x1(len2) = valHexStrB(Mid(crc, 5, 2))
        len2 = len2 + 1
        x1(len2) = valHexStrB(Mid(crc, 3, 2))
        len2 = len2 + 1
        x1(len2) = valHexStrB(Mid(crc, 1, 2))
        len2 = len2 + 1
        x1(len2) = &HD

        crc = Chr(x1(1))
        For len1 = 2 To len2
            crc = crc & Chr(x1(len1))
        Next

        GenAppReturnData = crc
    End Function

    Private Function GenTestData_3X(ByVal bCmd As Byte, ByVal cmd2 As String, ByVal TagLo As Byte, ByVal TagHi As Byte) As String
        Dim cmd As String = Chr(bCmd)
        If cmd = ":" OrElse cmd = ";" OrElse cmd = "=" Then
            GenTestData_3X = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H0, 5, {84, 69, 83, 84, CByte(TagLo + 48 And &HFF)})
        ElseIf cmd = "<" OrElse cmd = ">" OrElse cmd = "?" Then
            GenTestData_3X = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H0, 0, Nothing)
        Else
            GenTestData_3X = ""
        End If
    End Function

    Private Function GenTestData_OK(ByVal bCmd As Byte, ByVal cmd2 As String) As String
        GenTestData_OK = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H0, 0, Nothing)
    End Function

    Private Function GenTestData_B4(ByVal bCmd As Byte, ByVal cmd2 As String) As String
        If Data_dLen < 10 Then
            GenTestData_B4 = ""
        Else
            Dim dataLen As Byte = Data_dBuf(6)
            Dim bData(dataLen) As Byte
            For i As Integer = 1 To dataLen
                bData(i - 1) = valHexStrB(hex0(i, 2))
            Next
            GenTestData_B4 = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H0, dataLen, bData)
        End If
    End Function

    Private Function GenTestData_2X(ByVal bCmd As Byte, ByVal cmd2 As String) As String
        Dim cmd As String = Chr(bCmd)
        If cmd = "!" OrElse cmd = """" Then
            GenTestData_2X = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H0, 0, Nothing)
        ElseIf cmd = "#" Then
            GenTestData_2X = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H0, 20, {&H1, &H0, &H2, &H0, &H3, &H0, &H4, &H0, &H5, &H0, &H6, &H0, &H7, &H0, &H8, &H0, &H9, &H0, &HA, &H0})
        ElseIf cmd = "$" Then
            GenTestData_2X = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H0, 12, {&H4, &H3, &H2, &H1, &H8, &H7, &H6, &H5, &H0, &H0, &H0, &H0})
        ElseIf cmd = "%" Then
            GenTestData_2X = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H0, 4, {&H3, &H0, &H0, &H80})
        ElseIf cmd = "&" Then
            GenTestData_2X = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H0, 8, {&H1, &H0, &H0, &H0, &HFF, &HFF, &HFF, &HFF})
        Else
            GenTestData_2X = ""
        End If
    End Function

    Private Function GenTestData_G(ByVal cmd2 As String) As String
        Static Cmd_Idx As Integer = 3

        Dim bCmd As Byte
        Dim retstr As String
        Dim i As Integer

        bCmd = Asc("G")

        retstr = ""

        Cmd_Idx = Cmd_Idx + 1
        If Cmd_Idx = 9 Then Cmd_Idx = 1

        Select Case Cmd_Idx
            Case 1
                retstr = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H1, 0, Nothing)

            Case 2
                retstr = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H3, 0, Nothing)

            Case 3
                retstr = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H4, 4, {&H1, &H2, &H3, &H4})

            Case 4
                retstr = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H0, 1, {&H1})

            Case 5
                retstr = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H0, 17, {&H2, &H41, &H41, &H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8, &H9, &HA, &HB, &HC, &H38, &H0})

            Case 6
                Dim a(48) As Byte
                a(0) = &H3
                For i = 1 To 48
                    a(i) = i And &HFF
                Next
                retstr = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H0, 49, a)

            Case 7
                Dim a(32) As Byte
                a(0) = &H4
                For i = 1 To 32
                    a(i) = i And &HFF
                Next
                retstr = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H0, 33, a)

            Case 8
                retstr = Build_PRO_TestCmd_Answer(bCmd, cmd2, &H0, 2, {&H1, &H0})

        End Select

        GenTestData_G = retstr
    End Function

    Private Function Build_PRO_TestCmd_Answer(ByVal bCmd As Byte, ByVal cmd2 As String, ByVal bStatus As Byte, ByVal bDataLen As Byte, ByVal bData() As Byte) As String
        Dim i, j, sIdx, eIdx As Integer
        Dim data_crc As String = ""
        Dim s As String = StringS(" ", 240)
        Dim cmd As String = Chr(bCmd)

        Mid(s, 1, 1) = "a"
        Mid(s, 2, 1) = Mid(cmd, 1, 1)

        If SFPDlg Then
            If Data_dLen < 5 Then
                Build_PRO_TestCmd_Answer = ""
                Exit Function
            End If
            Mid(s, 3, 1) = Chr(6 + bDataLen)
            Dim sfpHead(4) As Byte
            Insert_BufArray(0, 5, Data_dBuf, sfpHead)
            For i = 0 To 4
                Mid(s, 4 + i, 1) = Chr(sfpHead(i))
            Next
            Mid(s, 9, 1) = Chr(bStatus)
            sIdx = 9
            eIdx = 14 + bDataLen
        Else
            Mid(s, 3, 1) = Chr(1 + bDataLen)
            Mid(s, 4, 1) = Chr(bStatus)
            sIdx = 4
            eIdx = 9 + bDataLen
        End If
        For i = 1 To bDataLen
            sIdx = sIdx + 1
            Mid(s, sIdx, 1) = Chr(bData(i - 1))
        Next
        j = 0
        For i = 2 To eIdx - 5
            data_crc = data_crc & hex0(Asc(Mid(s, i, 1)), 2)
            j = j + 1
        Next
        Dim xcrc As Integer = CRC32(data_crc)
        Dim scrc As String = hex0(xcrc, 8)
        Dim crc1 As Byte = valHexStrB(Mid(scrc, 1, 2))
        Dim crc2 As Byte = valHexStrB(Mid(scrc, 3, 2))
        Dim crc3 As Byte = valHexStrB(Mid(scrc, 5, 2))
        Dim crc4 As Byte = valHexStrB(Mid(scrc, 7, 2))
        Mid(s, eIdx - 4, 1) = Chr(crc4)
        Mid(s, eIdx - 3, 1) = Chr(crc3)
        Mid(s, eIdx - 2, 1) = Chr(crc2)
        Mid(s, eIdx - 1, 1) = Chr(crc1)
        Mid(s, eIdx, 1) = Chr(13)
        Build_PRO_TestCmd_Answer = Left(s, eIdx)
    End Function

    Public WriteOnly Property Build_PRO_TestCmd_Wait() As Integer
        Set(ByVal value As Integer)
            _TestCmdWait = value
        End Set
    End Property

    Private Function Build_PRO_TestCmdWait(ByVal bCmd As Byte) As Integer
        Dim w As String = Chr(bCmd)
        If w = "A" Then
            If Data_dBuf(2) = &HFF AndAlso Data_dBuf(3) = &HFF Then
                Build_PRO_TestCmdWait = 15000
            Else
                Build_PRO_TestCmdWait = 2000
            End If
        ElseIf w = "B" Then
            Build_PRO_TestCmdWait = 2000
        ElseIf w = "F" Then
            If IsBslDevice Then
                Build_PRO_TestCmdWait = 600
            Else
                Build_PRO_TestCmdWait = Data_dBuf(1) * 15 + 600
                Build_PRO_TestCmdWait = Build_PRO_TestCmdWait + 2000
            End If
        ElseIf w = "G" Then
            If _TestMode2Enabled Then Build_PRO_TestCmdWait = 6000 Else Build_PRO_TestCmdWait = 2400
        ElseIf w = "K" Then
            Build_PRO_TestCmdWait = Data_dBuf(2) * 256 + Data_dBuf(1) + 2000
        ElseIf w = "L" Then
            Build_PRO_TestCmdWait = 2000
        ElseIf w = "M" Then
            Build_PRO_TestCmdWait = 2000
        ElseIf w = "R" Then
            Build_PRO_TestCmdWait = 2000
        ElseIf w = "V" Then
            Build_PRO_TestCmdWait = Data_dBuf(1) * 10 + 600
        ElseIf w = "X" Then
            If IsACMDevice Then
                Build_PRO_TestCmdWait = 600
            Else
                Build_PRO_TestCmdWait = 3500
            End If
        ElseIf w = "Z" Then
            Build_PRO_TestCmdWait = 2000
        ElseIf w = Chr(&H83) Then
            Build_PRO_TestCmdWait = 1400
        ElseIf w = Chr(&H88) Then
            Build_PRO_TestCmdWait = 4000
        ElseIf w = Chr(&H8E) Then
            Build_PRO_TestCmdWait = 2000
        ElseIf w = Chr(&H93) Then
            Build_PRO_TestCmdWait = 4000
        ElseIf w = Chr(&H98) Then
            Build_PRO_TestCmdWait = 2000
        ElseIf w = Chr(&H9B) Then
            Build_PRO_TestCmdWait = 1000
        ElseIf w = Chr(&H9C) Then
            Build_PRO_TestCmdWait = 1000
        ElseIf w = Chr(&HB4) Then
            Build_PRO_TestCmdWait = 2000
        ElseIf w = "µ" Then
            If DestIsRFStick Then
                Build_PRO_TestCmdWait = 20
            Else
                Build_PRO_TestCmdWait = Data_dBuf(1) * 15 + 600
                Build_PRO_TestCmdWait = Build_PRO_TestCmdWait + 2000
            End If
        ElseIf w = Chr(&HC6) Then
            Build_PRO_TestCmdWait = 3000
        ElseIf w = Chr(&HCA) Then
            Build_PRO_TestCmdWait = 8000
        ElseIf w = Chr(&HCB) Then
            Build_PRO_TestCmdWait = Data_dBuf(1) * 10 + 600
        ElseIf w = Chr(&HCC) Then
            Build_PRO_TestCmdWait = 1200
        ElseIf w = Chr(&HCD) Then
            Build_PRO_TestCmdWait = Data_dBuf(1) * 10 * (Data_dBuf(3) * 256 + Data_dBuf(2)) + 1000
            If _TestMode2Enabled AndAlso IsACMDevice Then Build_PRO_TestCmdWait = MaxI(Build_PRO_TestCmdWait, 12000)
        ElseIf w = Chr(&HDB) Then
            Build_PRO_TestCmdWait = 1200
        ElseIf w = Chr(&HDC) Then
            Build_PRO_TestCmdWait = 1200
        Else
            Build_PRO_TestCmdWait = 800
        End If
        If _TestCmdWait > 0 Then
            Build_PRO_TestCmdWait = _TestCmdWait
            _TestCmdWait = 0
        End If
    End Function

    Private Sub Build_PRO_TestCmd(ByVal bCmd As Byte, ByRef xwait As Integer)
        Dim i, j, k As Integer
        Dim s As String

        System.Array.Clear(sendbuf, 0, sendbuf.Length)

        xwait = Build_PRO_TestCmdWait(bCmd)

        If _TestModeRandomCmd Then
            sendbuf(0) = 8 + Data_dLen
            sendbuf(1) = &H41
            sendbuf(2) = bCmd
            sendbuf(3) = Data_dLen
            Insert_BufArray(4, Data_dLen, Data_dBuf, sendbuf)
        Else
            Select Case bCmd
                Case &H21, &H22, &H23, &H24, &H25, &H26,
                     &H3A, &H3B, &H3C, &H3D, &H3E, &H3F

                    sendbuf(0) = 8 + Data_dLen
                    sendbuf(1) = &H41
                    sendbuf(2) = bCmd
                    sendbuf(3) = Data_dLen
                    Insert_BufArray(4, Data_dLen, Data_dBuf, sendbuf)

                    GoTo L1
                Case &H45, &H4A, &H4C, &H4D, &H4F,
                     &H51, &H53, &H55, &H58, &H5A

                    sendbuf(0) = 8
                    sendbuf(1) = &H41
                    sendbuf(2) = bCmd
                    sendbuf(3) = &H0
                    GoTo L1
                Case &H41, &H42, &H43, &H44, &H46, &H47,
                     &H48, &H49, &H4B, &H4E, &H50, &H52,
                     &H54, &H56, &H57, &H59, &H5B, &H5C

                    sendbuf(0) = 8 + Data_dLen
                    sendbuf(1) = &H41
                    sendbuf(2) = bCmd
                    sendbuf(3) = Data_dLen
                    Insert_BufArray(4, Data_dLen, Data_dBuf, sendbuf)
                    GoTo L1

                Case &HB5
                    sendbuf(0) = 8 + Data_dLen
                    sendbuf(1) = &H41
                    sendbuf(2) = &H46
                    sendbuf(3) = Data_dLen
                    Insert_BufArray(4, Data_dLen, Data_dBuf, sendbuf)
                    GoTo L1

                Case &HC1, &HC2, &HC4, &HC5, &HCA, &HCE,
                     &HCF, &HD3, &HD6, &HD7, &HDC

                    sendbuf(0) = 8
                    sendbuf(1) = &H41
                    sendbuf(2) = bCmd
                    sendbuf(3) = &H0
                    GoTo L1

                Case &HC3, &HC6, &HC7, &HC8, &HC9, &HCB,
                     &HCC, &HCD, &HD0, &HD1, &HD2, &HD4,
                     &HD5, &HD8, &HD9, &HDA, &HDB

                    sendbuf(0) = 8 + Data_dLen
                    sendbuf(1) = &H41
                    sendbuf(2) = bCmd
                    sendbuf(3) = Data_dLen
                    Insert_BufArray(4, Data_dLen, Data_dBuf, sendbuf)

                    GoTo L1
                Case &H81, &H82, &H83, &H84, &H85,
                     &H86, &H87, &H88, &H89, &H8A

                    SFPDlg = True
                    sendbuf(0) = 8 + Data_dLen
                    sendbuf(1) = &H41
                    sendbuf(2) = bCmd
                    sendbuf(3) = Data_dLen
                    Insert_BufArray(4, Data_dLen, Data_dBuf, sendbuf)

                    GoTo L1
                Case &H8B, &H8C, &H8D, &H8E, &H8F,
                    &H90, &H91, &H92, &H93, &H94,
                    &H95, &H96, &H97, &H98, &H99

                    SFPDlg = True
                    sendbuf(0) = 8 + Data_dLen
                    sendbuf(1) = &H41
                    sendbuf(2) = bCmd
                    sendbuf(3) = Data_dLen
                    Insert_BufArray(4, Data_dLen, Data_dBuf, sendbuf)

                    GoTo L1

                Case &H9A, &H9B, &H9C, &H9D, &H9E, &H9F

                    SFPDlg = True
                    sendbuf(0) = 8 + Data_dLen
                    sendbuf(1) = &H41
                    sendbuf(2) = bCmd
                    sendbuf(3) = Data_dLen
                    Insert_BufArray(4, Data_dLen, Data_dBuf, sendbuf)

                    GoTo L1
                Case &HA1, &HA2, &HA3, &HA4, &HA5, &HA6, &HA7,
                    &HA8, &HA9, &HAB, &HAC, &HAD, &HAE, &HAF,
                    &HB0, &HB1, &HB2, &HB3, &HB4, &HB6, &HB7,
                    &HB8, &HB9, &HBA, &HBB, &HBC, &HBD, &HBE,
                    &HBF

                    SFPDlg = True
                    sendbuf(0) = 8 + Data_dLen
                    sendbuf(1) = &H41
                    sendbuf(2) = bCmd
                    sendbuf(3) = Data_dLen
                    Insert_BufArray(4, Data_dLen, Data_dBuf, sendbuf)

                    GoTo L1
                Case &HE1, &HE2, &HE3, &HE4, &HE5, &HE6, &HE7,
                    &HE8, &HE9, &HEA, &HEB

                    SFPDlg = True
                    sendbuf(0) = 8 + Data_dLen
                    sendbuf(1) = &H41
                    sendbuf(2) = bCmd
                    sendbuf(3) = Data_dLen
                    Insert_BufArray(4, Data_dLen, Data_dBuf, sendbuf)

                    GoTo L1
            End Select
            RaiseError(100, "DOMCOM.Build_PRO_TestCmd() - Command: 0x" & hex0(bCmd, 2) & " not found")
        End If
L1:
        k = 0
        s = ""
        j = sendbuf(0)
        For i = 2 To j - 5
            s = s & hex0(sendbuf(i), 2)
            k = k + 1
        Next
        Dim xcrc As Integer = CRC32(s)
        Dim scrc As String = hex0(xcrc, 8)
        Dim crc1 As Byte = valHexStrB(Mid(scrc, 1, 2))
        Dim crc2 As Byte = valHexStrB(Mid(scrc, 3, 2))
        Dim crc3 As Byte = valHexStrB(Mid(scrc, 5, 2))
        Dim crc4 As Byte = valHexStrB(Mid(scrc, 7, 2))
        sendbuf(j - 4) = crc4
        sendbuf(j - 3) = crc3
        sendbuf(j - 2) = crc2
        sendbuf(j - 1) = crc1
        sendbuf(j) = &HD
        If DestIsRFStick Then
            Dim sendbuf2(sendbuf.Length - 1) As Byte
            Dim headlen As Integer = 7
            sendbuf2(0) = (headlen + j) And &HFF
            sendbuf2(1) = &H30
            If _RF_WaitSendPhyAck Then sendbuf2(2) = &H0 Else sendbuf2(2) = &H4
            sendbuf2(3) = RF_SequenceNo()
            sendbuf2(4) = &H80
            Insert_UInt16(_RF_SyncWord16, 5, sendbuf2, True)
            sendbuf2(7) = &H0
            headlen = headlen + 1
            System.Array.Copy(sendbuf, 1, sendbuf2, headlen, j)
            System.Array.Copy(sendbuf2, 0, sendbuf, 0, headlen + j)
        End If
        System.Array.Copy(sendbuf, sendbufX, sendbuf.Length)
    End Sub

    Private Sub Insert_UInt16(ByVal wValue As Integer, ByVal idx As Integer, ByRef Buffer() As Byte, Optional ByVal InLoHiOrder As Boolean = False)
        If InLoHiOrder Then
            Buffer(idx + 0) = wValue And &HFF
            Buffer(idx + 1) = (wValue \ 256) And &HFF
        Else
            Buffer(idx + 0) = (wValue \ 256) And &HFF
            Buffer(idx + 1) = wValue And &HFF
        End If
    End Sub

    Private Function Build_RoutingInfo(ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer, Optional ByVal pkt_type As Byte = 0) As Byte()
        Dim routinginfo(83) As Byte
        routinginfo(0) = DeviceTyp
        Insert_DeviceSNr(DeviceSNr, 1, routinginfo)

        If _RTI_PublicKey32.Length <> 64 Then _RTI_PublicKey32 = StringS("0", 64)
        Insert_HexAscii(5, 32, _RTI_PublicKey32, routinginfo)

        Insert_Int32LoHi(_RTI_AliveTime, 37, routinginfo)

        If pkt_type = &H20 Then
            routinginfo(41) = &H0
            routinginfo(42) = &H0
            routinginfo(43) = &H0
        Else
            routinginfo(41) = _RTI_Crypto
            routinginfo(42) = _RTI_Signature
            If _RTI_NonceEnabled Then
                routinginfo(43) = &H1
            Else
                routinginfo(43) = &H0
            End If
        End If

        routinginfo(44) = _RTI_Rights
        routinginfo(45) = _RTI_Interface
        Insert_HexAscii(46, 6, _RTI_InterfaceData6, routinginfo)
        Insert_HexAscii(52, 32, _RTI_SharedKey32, routinginfo)

        Return routinginfo
    End Function

    Private Function UnpackPacket_RS232(ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer) As Integer
        Dim deviceinfo(4) As Byte
        Dim routinginfo() As Byte = Build_RoutingInfo(DeviceTyp, DeviceSNr)
        deviceinfo(0) = SourceTyp
        Insert_DeviceSNr(SourceSNr, 1, deviceinfo)

        Dim utc As Long = Set_DateTimeS_1970(System.DateTime.UtcNow)

        Dim cnt As Integer
        Dim reqLen As Integer = recvbufX(2) - 4
        Dim bufSize As Integer = recvbuf.Length - 8
        System.Array.Clear(recvbuf, 3, bufSize)
        Return DIALOGS_unpackPacket3(recvbuf(3), bufSize, recvbufX(3), reqLen + 4, routinginfo(0), utc, cnt, deviceinfo(0))
    End Function

    Private Function UnpackPacket_RF(ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer) As Integer
        Dim deviceinfo(4) As Byte
        Dim routinginfo() As Byte = Build_RoutingInfo(DeviceTyp, DeviceSNr)
        deviceinfo(0) = SourceTyp
        Insert_DeviceSNr(SourceSNr, 1, deviceinfo)

        Dim utc As Long = Set_DateTimeS_1970(System.DateTime.UtcNow)

        Dim cnt As Integer
        Dim reqLen As Integer = recvbufX(0)
        Dim bufSize As Integer = recvbuf.Length - 6
        System.Array.Clear(recvbuf, 1, bufSize)
        Return DIALOGS_unpackPacket3(recvbuf(1), bufSize, recvbufX(1), reqLen + 0, routinginfo(0), utc, cnt, deviceinfo(0))
    End Function


    Private Function Create_GUID() As String
        ' Länge des Strings: 36 Zeichen
        Return System.Guid.NewGuid.ToString.ToUpper

    End Function

    Public Function IncrIntUInt(ByVal i As Integer) As Integer
        Dim c As Integer
        If (i = Integer.MaxValue) Then
            c = Integer.MinValue

        ElseIf (i = -1) Then
            c = 0
        Else
            c = i + 1
        End If
        Return c
    End Function


    Private Function Set_DateTimeS_1970(ByVal dt As System.DateTime) As Long
        Dim bd_ As System.DateTime
        ' MinimumDatum
        bd_ = "1970-01-01 00:00:00"

        Dim y As Long
        y = DateDiff(DateInterval.Second, bd_, dt)

        If y < 0 Then
            Set_DateTimeS_1970 = 0
        Else
            Return y
        End If
    End Function


    Private Function WaitToPktTimeout(ByVal xwait As Integer) As Byte
        Dim i As Integer = xwait \ 50
        If (xwait Mod 50) Then i = i + 1
        Return i And &HFF
    End Function

    Private Sub Build_PRO_Command(ByVal bCmd As Byte, ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer, ByVal pkt_timeout As Byte)
        If _RTI_AutoIncrPacketCounter Then _RTI_PacketCounter = IncrIntUInt(_RTI_PacketCounter)
        Dim pkt_type As Byte
        If _RTI_NonceEnabled Then
            If bCmd = &HF5 Then
                If DestIsBLEDongle Then pkt_type = &H5 Else pkt_type = &H20
            ElseIf _RF_SendWithoutWOR Then
                pkt_type = &H85
            Else
                pkt_type = &H5
            End If
        ElseIf _RF_SendWithoutWOR Then
            pkt_type = &H80
        Else
            pkt_type = &H0
        End If

        Build_PRO_CommandX(bCmd, DeviceTyp, DeviceSNr, _RTI_PacketCounter, pkt_timeout, pkt_type)
    End Sub

    Private Sub Build_PRO_CommandX(ByVal bCmd As Byte, ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer, ByVal pkt_counter As Integer, ByVal pkt_timeout As Byte, ByVal pkt_type As Byte)
        Dim packetDataLen As Integer

        Dim bProData(255) As Byte
        Dim data_crc As String
        Dim packet_data(), routing_info(), DeviceSNr_0(4) As Byte
        Dim utc As Long

        If pkt_timeout = 0 Then pkt_timeout = 20

        System.Array.Clear(sendbuf, 0, sendbuf.Length)
        System.Array.Clear(sendbufX, 0, sendbufX.Length)

        If _DLL_Mode = 2 Then
            packetDataLen = Data_dLen
            Insert_BufArray(0, packetDataLen, Data_dBuf, bProData)
        Else
            ReDim packet_data(Data_dLen + 1)

            packet_data(0) = bCmd
            packet_data(1) = Data_dLen

            Insert_BufArray(2, Data_dLen, Data_dBuf, packet_data)


            routing_info = Build_RoutingInfo(DeviceTyp, DeviceSNr, pkt_type)

            DeviceSNr_0(0) = SourceTyp
            Insert_DeviceSNr(SourceSNr, 1, DeviceSNr_0)

            utc = Set_DateTimeS_1970(System.DateTime.UtcNow)

            Dim packResult As Integer = DIALOGS_packPacket3(bProData(0), bProData.Length, routing_info(0), utc,
                pkt_counter, pkt_timeout, pkt_type, packet_data(0), packet_data.Length, DeviceSNr_0(0))

            If packResult < 0 Then
                RaiseError(100, "DOMCOM.Build_PRO_Command() - DIALOGS_packPacket3() returned Error Code: 0x" & Hex(packResult))
            End If

            packetDataLen = packResult

            If _DLL_Mode = 1 Then
                sendbuf(0) = packetDataLen And &HFF
                System.Array.Copy(bProData, 0, sendbuf, 1, packetDataLen)
                Exit Sub
            End If
        End If

        If Not DestIsRFStick Then
            If DestIsIP OrElse DestIsBLE OrElse DestIsBLEDongle Then
                sendbuf(0) = packetDataLen And &HFF
                System.Array.Copy(bProData, 0, sendbuf, 1, packetDataLen)
                packetDataLen = packetDataLen + 1
            Else
                sendbuf(0) = (2 + packetDataLen + 4 + 1) And &HFF
                sendbuf(1) = &H41
                sendbuf(2) = packetDataLen And &HFF
                System.Array.Copy(bProData, 0, sendbuf, 3, packetDataLen)
                Dim crcValue As Integer = CRC32_SOLTEDOR_Block_BV(-1, sendbuf(2), packetDataLen + 1)
                data_crc = hex0(crcValue, 8)
                packetDataLen = packetDataLen + 3
                sendbuf(packetDataLen) = valHexStrB(Mid(data_crc, 7, 2))
                packetDataLen = packetDataLen + 1
                sendbuf(packetDataLen) = valHexStrB(Mid(data_crc, 5, 2))
                packetDataLen = packetDataLen + 1
                sendbuf(packetDataLen) = valHexStrB(Mid(data_crc, 3, 2))
                packetDataLen = packetDataLen + 1
                sendbuf(packetDataLen) = valHexStrB(Mid(data_crc, 1, 2))
                packetDataLen = packetDataLen + 1
                sendbuf(packetDataLen) = &HD
                packetDataLen = packetDataLen + 1
            End If
        Else
            Dim sendbuf2(sendbuf.Length - 1) As Byte
            Dim headlen As Integer = 7
            sendbuf2(0) = (headlen + packetDataLen) And &HFF
            sendbuf2(1) = &H30
            If _RF_WaitSendPhyAck Then sendbuf2(2) = &H0 Else sendbuf2(2) = &H4
            sendbuf2(3) = RF_SequenceNo()
            sendbuf2(4) = &H80
            Insert_UInt16(_RF_SyncWord16, 5, sendbuf2, True)
            sendbuf2(7) = &H0

            headlen = headlen + 1
            System.Array.Copy(bProData, 0, sendbuf2, headlen, packetDataLen)
            packetDataLen = packetDataLen + headlen
            System.Array.Copy(sendbuf2, 0, sendbuf, 0, packetDataLen)

        End If

        System.Array.Copy(sendbuf, 0, sendbufX, 0, packetDataLen)
    End Sub

    Private Function Build_PRO_ReturnData_RS232(ByVal bCmd As Byte, ByVal cmd2 As String, ByVal dataLen As Integer) As String
        Dim s1 As String = hex0(recvbuf(6), 2)
        For i As Integer = 2 To dataLen
            s1 = s1 & hex0(recvbuf(5 + i), 2)
        Next
        Return s1
    End Function

    Private Function Build_PRO_ReturnData_RF(ByVal bCmd As Byte, ByVal cmd2 As String, ByVal dataLen As Integer) As String
        Dim s1 As String = hex0(recvbuf(4), 2)
        For i As Integer = 2 To dataLen
            s1 = s1 & hex0(recvbuf(3 + i), 2)
        Next
        Return s1
    End Function

    Private Sub RaiseError(ByVal eNumber As Integer, ByVal eDesc As String)
        Err.Raise(vbObjectError + eNumber, CStr(eNumber), eDesc)
    End Sub

    Private Function ByteArrayToHexAscii(ByVal bData() As Byte) As String
        Dim sb As New StringBuilder()
        Dim i As Integer
        For i = 0 To bData.Length - 1
            sb.Append(hex0(bData(i), 2))
        Next
        ByteArrayToHexAscii = sb.ToString()
    End Function

    ''' <summary>
    ''' Create public key from private key - public key is normally provided by domain-server
    ''' </summary>
    ''' <param name="PrivateKey32">Private key as HexAscii string</param>
    ''' <returns>public key as HexAscii string or empty string on error</returns>
    ''' <remarks></remarks>
    Public Function Create_PublicFromPrivateKey(ByVal PrivateKey32 As String) As String
        If PrivateKey32.Length <> 64 Then RaiseError(100, "Invalid string length for PrivateKey32")
        Dim sPublicKey(31), sPrivateKey(31) As Byte
        Insert_HexAscii(0, 32, PrivateKey32, sPrivateKey)
        If (DIALOGS_CreatePublicFromPrivateKey(sPublicKey(0), sPrivateKey(0))) Then Return ""
        Return ByteArrayToHexAscii(sPublicKey)
    End Function

    ''' <summary>
    ''' Create shared key from public and private key - shared key is normally provided by domain-server
    ''' </summary>
    ''' <param name="PublicKey32">public key as HexAscii string</param>
    ''' <param name="PrivateKey32">Private key as HexAscii string</param>
    ''' <returns>Shared key as HexAscii string or empty string on error</returns>
    ''' <remarks></remarks>
    Public Function Create_SharedFromPublicAndPrivateKey(ByVal PublicKey32 As String, ByVal PrivateKey32 As String) As String
        If PublicKey32.Length <> 64 Then RaiseError(100, "Invalid string length for PublicKey32")
        If PrivateKey32.Length <> 64 Then RaiseError(100, "Invalid string length for PrivateKey32")
        Dim sSharedKey(31), sPublicKey(31), sPrivateKey(31) As Byte
        Insert_HexAscii(0, 32, PublicKey32, sPublicKey)
        Insert_HexAscii(0, 32, PrivateKey32, sPrivateKey)
        If (DIALOGS_CreateSharedFromPublicAndPrivateKey(sSharedKey(0), sPublicKey(0), sPrivateKey(0))) Then Return ""
        Return ByteArrayToHexAscii(sSharedKey)
    End Function

    ''' <summary>
    ''' Create CRC16 checksum over byte array - returns 0 if no data array is given
    ''' </summary>
    ''' <param name="bData">byte array</param>
    ''' <returns>CRC16 or 0 if no data array is given</returns>
    ''' <remarks></remarks>
    Public Function CRC16_DataOnTrsp(ByVal bData() As Byte) As Short
        Dim i As Integer = bData.Length
        If i < 1 Then Return 0
        Return CRC16_DataOnTransponder(bData(0), i)
    End Function

    Private Sub Initialize_Class()
        If AES Is Nothing Then AES = New AES128
        SourceTyp = TYP_ELS_MOBILE
        SourceSNr = -1
        _DLL_Mode = 0

        _RTI_NonceEnabled = False
        _RTI_AliveTime = 0
        _RTI_Crypto = &H0
        _RTI_Signature = &H0
        _RTI_Rights = &H0
        _RTI_Interface = &H0
        _RTI_InterfaceData6 = StringS("0", 12)
        _RTI_SharedKey32 = StringS("0", 64)
        _RTI_PublicKey32 = StringS("0", 64)
    End Sub

    Public Sub New()
        Initialize_Class()
    End Sub

    Private Sub Terminate_Class()
        _Comm_Object = Nothing
        _Socket_Object = Nothing
        _RF_Object = Nothing
        _BLE_Dongle = Nothing
        AES = Nothing

    End Sub

    ''' <summary>
    ''' Empfangene Datenpaket Fehlercodes
    ''' </summary>
    Public Enum DatenpaketFehlercode As Integer

        Unknown = &H63
        AusnahmeFehler = &H62

        ''' <summary>
        ''' Erfolgreich durchgeführtes Kommando
        ''' </summary>
        OK = &H0
        ''' <summary>
        ''' Erfolgreich durchgeführtes Kommando ohne Antwortdaten
        ''' </summary>
        OK_aber_keine_Daten = -4    ' &HFC

        ''' <summary>
        ''' Antwort konnte nicht ausgewertet werden
        ''' </summary>
        Auswertefehler = -8

        ''' <summary>
        ''' Empfangenes Daten Paket - CRC Fehler
        ''' </summary>
        CRC_Fehler = -7

        ''' <summary>
        ''' Gerätetyp ist nicht zulässig.!
        ''' </summary>
        Falscher_Geraetetyp = -10

        ''' <summary>
        ''' Packet-Länge entspricht nicht der Vorgabe
        ''' </summary>
        Fehler_101 = -101

        ''' <summary>
        ''' Kommando konnte nicht ausgeführt werden.
        ''' </summary>
        Kommando_konnte_nicht_ausgefuehrt_werden = 2

        ''' <summary>
        ''' Datenpaket konnte nicht entpackt werden
        ''' </summary>
        Paket_konnte_nicht_entpackt_werden = -3

        ''' <summary>
        ''' Der angeschlossene Slave konnte das Gerät nicht finden.
        ''' </summary>
        Slave_konnte_Geraet_nicht_finden = &H32

        ''' <summary>
        ''' Kommunikations-Fehler
        ''' </summary>
        Kommunikations_Schnittstellen_Error = -11

        ''' <summary>
        ''' Die gewünschte Aktion übersteigt die Wartezeit
        ''' </summary>
        Timeout = -5

        ''' <summary>
        ''' Die Kommunikationsschnittstelle wurde nicht initialisiert.!
        ''' </summary>
        Kommunikations_Schnittstelle_nicht_initialisiert = -9

        ''' <summary>
        ''' Der COM-Port konnte nicht geöffnet werden.
        ''' </summary>
        COM_Port_Konnte_nicht_geöffnet_werden = -6

        ''' <summary>
        ''' Transponder lesen: Kein Transponder im HF-Feld.!
        ''' </summary>
        Transponder_lesen_ELS_Keine_Karte_im_HF_Feld = &H1

        ''' <summary>
        ''' Transponder lesen: Timeout
        ''' </summary>
        Transponder_lesen_ELS_Timeout = &H3

        ''' <summary>
        ''' Transponder lesen: Interner Fehler
        ''' </summary>
        Transponder_lesen_ELS_Interner_Fehler = &H4

        ERROR_0xF7 = &HF7

        ERROR_0xF8 = &HF8

        ERROR_0xF9 = &HF9

        ERROR_0xFA = &HFA

        ERROR_0xFB = &HFB

        ERROR_0xFC = &HFC

        ERROR_0xFD = &HFD

        ERROR_0xFE = &HFE

        ERROR_0xFF = &HFF

    End Enum

    Public Enum SendInterface As Integer
        Serial = 0
        USB = 1
        RFStick = 2
        UDP = 3
        BLEW10 = 4
        BLEDongle = 5
    End Enum

End Class
