' Connects to a HID card reader and reads and writes transponder blocks through MifareProtocol
' calls and the shared domcom5e session settings. Init opens the first matching device and takes
' the gateway ID and keys from master card slot 0 when one exists. It queries the reader
' unencrypted, then rebuilds the domcom5e RTI settings from the reader's reply. If the reader is
' not already running crypto with RF send mode 1, Init reprograms the reader's routing to this
' gateway and sets up the encrypted session again. The read and write methods address the reader
' through ActiveCardReader's type and serial number and depend on the domcom5e state that Init
' leaves behind.
Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports DOMHID
Imports domcom

Public Class HIDCardReader
    Inherits CardReader

    Private Shared hidMifareCardReaders As FindDevices
    Private Shared hidELSCardReaders As FindDevices
    ''' <summary>
    ''' The device lists and the opened device are shared by all instances. Init's failure paths
    ''' clear domcom5e.USB_Object but never reset this field, so once any device has been opened
    ''' IfCardReaderExist keeps returning True.
    ''' </summary>
    Private Shared hidELSCardReader As DeviceComm = Nothing
    Private Shared hidELSCardReaderSerialNo As String = "24.FFFFFFFF"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Returns 0 when the reader is already set up (crypto 1, RF send mode 1, version query
    ''' answered) and 1 after a successful reprogramming. Returns -1 when no reader is found, either
    ''' at the start or after a reprogramming pause, and -5 when a protocol step fails. Every
    ''' failure return clears domcom5e.USB_Object first.
    ''' </summary>
    Public Shared Function Init() As Integer
        Dim GatewayID As String = "FEFEFEFE"
        Dim GatewayPrivateKey As String = "FE34567890FE345678901234567890FE34567890FE34567890FE34567890FE34"
        Dim GatewayPublicKey As String = domcom5e.Create_PublicFromPrivateKey(GatewayPrivateKey)

        ' A master card in slot 0 replaces the built-in gateway identity, so the reader gets
        ' routed to that card's ObjectID and service key pair.
        If MasterCard.IsMasterCardExistAtDB() Then
            With MultiMasterCardDBConnector.Load(0)
                GatewayID = .ObjectID
                GatewayPrivateKey = .ServicePrivateKey
                GatewayPublicKey = .ServicePublicKey
            End With
        End If

        If FindHIDCardReader() Then
            domcom5e.Set_SourceDevice("01", GatewayID)

            Dim serverPacketString As String = ""
            Dim retInfo As String = ""


            ' The first session has crypto, signature, nonce and counter auto-increment all off,
            ' with packet counter 0, so the reader can answer GetAlive before any key exchange.
            domcom5e.Set_SourceDevice("01", GatewayID)
            domcom5e.RTI_Crypto = 0
            domcom5e.RTI_Signature = 0
            domcom5e.RTI_NonceEnabled = False
            domcom5e.RTI_PublicKey32 = GatewayPublicKey
            domcom5e.RTI_SharedKey32 = domcom5e.Create_SharedFromPublicAndPrivateKey("0000000000000000000000000000000000000000000000000000000000000000", GatewayPrivateKey)
            domcom5e.RTI_PacketCounter = 0
            domcom5e.RTI_AutoIncrPacketCounter = False
            domcom5e.RTI_Interface = 1
            domcom5e.RTI_InterfaceData6 = "020000000000"

            If MifareProtocol.GetAlive("24", "FFFFFFFF", retInfo, serverPacketString) = False Then
                domcom5e.USB_Object = Nothing
                Return -1
            End If
            ' The reply is fixed-width hex: 2 type, 8 serial, 24 version, 64 random, then 2
            ' crypto, 8 counter, 8 second counter, 2 RF send mode, 2 signature and 2 routing. A
            ' reply shorter than 122 characters makes Substring throw.
            Dim readerType = serverPacketString.Substring(0, 2)
            Dim readerSerial = serverPacketString.Substring(2, 8)
            Dim readerVersion = serverPacketString.Substring(10, 24)
            Dim readerRandomString = serverPacketString.Substring(34, 64)
            ' The "&H" text is implicitly converted to a number, so a field of "01" becomes the
            ' Byte 1.
            Dim readerCommCrypto As Byte = "&H" + serverPacketString.Substring(98, 2)
            Dim readerCommCounter As Integer = valH8ILoHi(serverPacketString.Substring(100, 8))
            Dim readerCommSimuCounter As Integer = valH8ILoHi(serverPacketString.Substring(108, 8))
            Dim readerRFSendMode As Byte = "&H" + serverPacketString.Substring(116, 2)
            Dim readerRFSignature As Byte = "&H" + serverPacketString.Substring(118, 2)
            Dim readerRFRouting As Byte = "&H" + serverPacketString.Substring(120, 2)


            ' The type and serial stored here are what ReadTransponder, ReadBlock and WriteBlock
            ' pass to MifareProtocol.
            ELS_MOBILE.ActiveCardReader.Type = CByte("&H" + readerType)
            ELS_MOBILE.ActiveCardReader.SerialNumber = valHexStrI(readerSerial)


            ' The second session adopts the reader's reported modes. Nonce and packet counter
            ' auto-increment are on only when RF send mode is 1. The shared key comes from the
            ' reader's random string and the gateway private key, and the counter continues from
            ' the reader's reported value.
            domcom5e.Set_SourceDevice("01", GatewayID)
            domcom5e.RTI_Crypto = readerRFSendMode
            domcom5e.RTI_Signature = readerRFSignature
            If readerRFSendMode = 1 Then
                domcom5e.RTI_NonceEnabled = True
            Else
                domcom5e.RTI_NonceEnabled = False
            End If
            domcom5e.RTI_PublicKey32 = GatewayPublicKey
            domcom5e.RTI_SharedKey32 = domcom5e.Create_SharedFromPublicAndPrivateKey(readerRandomString, GatewayPrivateKey)
            domcom5e.RTI_PacketCounter = readerCommCounter
            If readerRFSendMode = 1 Then
                domcom5e.RTI_AutoIncrPacketCounter = True
            Else
                domcom5e.RTI_AutoIncrPacketCounter = False
            End If
            domcom5e.RTI_Interface = 1
            domcom5e.RTI_InterfaceData6 = "020000000000"


            ' A GET_VERSION round trip under the new settings tests the session. If it fails,
            ' crypto is set to &HFF so the early return below cannot fire.
            If Not CheckCryptedCommunication(readerType, readerSerial, retInfo, serverPacketString) Then
                readerCommCrypto = &HFF
            End If


            ' Example: crypto "01", RF send mode "01" and a non-empty version reply give 0, and
            ' the reader is left unchanged.
            If readerCommCrypto = 1 And readerRFSendMode = 1 Then
                Return 0
            End If

            'SET HID MASTER READER TO CRYPTO
            serverPacketString = ""
            ' Reprogramming runs in two rounds: delete the routing, pause, reopen and query; then
            ' set the master routing, pause, reopen and query again. Each reopen goes through
            ' FindHIDCardReader, which rebuilds domcom5e.USB_Object from a fresh search.
            If MifareProtocol.ProgrammDeleteRouting(readerType, readerSerial, retInfo, serverPacketString) Then
                FUNCTIONS1.Pause(15000)
                If FindHIDCardReader() Then
                    serverPacketString = ""
                    If MifareProtocol.GetAlive(readerType, readerSerial, retInfo, serverPacketString) = False Then
                        domcom5e.USB_Object = Nothing
                        Return -5
                    End If
                    readerType = serverPacketString.Substring(0, 2)
                    readerSerial = serverPacketString.Substring(2, 8)
                    readerVersion = serverPacketString.Substring(10, 24)
                    readerRandomString = serverPacketString.Substring(34, 64)
                    readerCommCrypto = "&H" + serverPacketString.Substring(98, 2)

                    serverPacketString = ""
                    ' The random string from the GetAlive just before this call is passed along
                    ' with the gateway ID and public key.
                    If MifareProtocol.ProgrammSetMasterRouting(readerType, readerSerial, retInfo, readerRandomString, GatewayID, GatewayPublicKey, serverPacketString) Then
                        FUNCTIONS1.Pause(15000)
                        If FindHIDCardReader() Then
                            If MifareProtocol.GetAlive(readerType, readerSerial, retInfo, serverPacketString) = False Then
                                domcom5e.USB_Object = Nothing
                                Return -5
                            End If
                            readerType = serverPacketString.Substring(0, 2)
                            readerSerial = serverPacketString.Substring(2, 8)
                            readerVersion = serverPacketString.Substring(10, 24)
                            readerRandomString = serverPacketString.Substring(34, 64)
                            readerCommCrypto = "&H" + serverPacketString.Substring(98, 2)

                            ' The final session has crypto and signature both 1, nonce on, and the
                            ' packet counter starting at 1 with auto-increment. The key is derived
                            ' from the latest random string.
                            domcom5e.Set_SourceDevice("01", GatewayID)
                            domcom5e.RTI_Crypto = 1
                            domcom5e.RTI_Signature = 1
                            domcom5e.RTI_NonceEnabled = True
                            domcom5e.RTI_PublicKey32 = GatewayPublicKey
                            domcom5e.RTI_SharedKey32 = domcom5e.Create_SharedFromPublicAndPrivateKey(readerRandomString, GatewayPrivateKey)
                            domcom5e.RTI_PacketCounter = 1
                            domcom5e.RTI_AutoIncrPacketCounter = True
                            domcom5e.RTI_Interface = 1
                            domcom5e.RTI_InterfaceData6 = "020000000000"

                            Return 1
                        End If
                        ' -1 means the reader could not be found after the pause; -5 below means
                        ' the routing command itself failed.
                        domcom5e.USB_Object = Nothing
                        Return -1
                    End If
                    domcom5e.USB_Object = Nothing
                    Return -5
                End If
                domcom5e.USB_Object = Nothing
                Return -1
            End If
            domcom5e.USB_Object = Nothing
            Return -5
        End If
        domcom5e.USB_Object = Nothing
        Return -1
    End Function

    ''' <summary>
    ''' True when GET_VERSION returns any non-empty text.
    ''' </summary>
    Private Shared Function CheckCryptedCommunication(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByRef retinfo As String) As Boolean
        If MifareProtocol.GET_VERSION(deviceTyp, deviceSNr, deviceDesc) = "" Then
            Return False
        End If
        Return True
    End Function

    Public Shared Function IfCardReaderExist() As Boolean
        If hidELSCardReader Is Nothing Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Any previous USB object is dropped before searching. Only the first device list decides
    ''' success, and when several devices match, index 0 is opened and handed to domcom5e.
    ''' </summary>
    Private Shared Function FindHIDCardReader() As Boolean
        domcom5e.USB_Object = Nothing
        hidELSCardReaders = New FindDevices(8801, 293)
        hidMifareCardReaders = New FindDevices(8801, 4865)

        hidELSCardReaders.GetFoundCount()
        hidMifareCardReaders.GetFoundCount()

        If (hidELSCardReaders.GetFoundNames.Length = 0) Then
            Return False
        End If

        hidELSCardReader = hidELSCardReaders.OpenDevice(0)
        domcom5e.USB_Object = hidELSCardReader
        Return True
    End Function

    ''' <summary>
    ''' Example: retInfo "00" + "0000ABCD" + … with "A0" at offset 16 gives trdType 0, trdNum from
    ''' "0000ABCD" via valHexStrI, and authMode 1. Returns 1 on success and 0 if the protocol call
    ''' fails, leaving the ByRef values untouched.
    ''' </summary>
    Public Shared Function ReadTransponder(ByRef trdType As Byte, ByRef trdNum As Integer, ByRef authMode As Byte) As Byte
        Dim retInfo As String = ""
        If MifareProtocol.ClassicTransponerRead(hex0(ActiveCardReader.Type, 2), hex0(ActiveCardReader.SerialNumber, 8), "", retInfo) = False Then
            Return 0
        End If

        trdType = "&H" + retInfo.Substring(0, 2)
        trdNum = valHexStrI(retInfo.Substring(2, 8))
        If trdType = 0 Then
            Dim authCode As Byte = "&H" + retInfo.Substring(16, 2)
            ' Only for type 0 are 132 (&H84) and 160 (&HA0) remapped, to 0 and 1. Every other case
            ' stores the raw byte at offset 16.
            If authCode = 132 Then
                authMode = 0
            ElseIf authCode = 160 Then
                authMode = 1
            Else
                authMode = "&H" + retInfo.Substring(16, 2)
            End If
        Else
            authMode = "&H" + retInfo.Substring(16, 2)
        End If

        Return 1
    End Function

    ''' <summary>
    ''' Requests four pages from the given block of the identified transponder. A reply starting
    ''' "10" is followed by 32 hex characters (16 bytes), which become blockData. Any other status
    ''' returns 0 and leaves blockData unchanged.
    ''' </summary>
    Public Shared Function ReadBlock(ByVal trType As TransponderType, ByVal trUID() As Byte, ByVal blockNum As Byte, ByRef blockData As String) As Byte
        Dim retInfo As String = ""

        Dim tempDatasetClassicTransponderRead As New DatasetClassicTransponderRead
        tempDatasetClassicTransponderRead.TransponderType = trType
        tempDatasetClassicTransponderRead.TransponderUID = trUID
        tempDatasetClassicTransponderRead.BlockNumber = blockNum
        tempDatasetClassicTransponderRead.PageCount = 4

        If MifareProtocol.ClassicTransponerDataRead(hex0(ActiveCardReader.Type, 2), hex0(ActiveCardReader.SerialNumber, 8), "", tempDatasetClassicTransponderRead, retInfo) = False Then
            Return 0
        End If

        If retInfo.Substring(0, 2) = "10" Then
            blockData = retInfo.Substring(2, 32)
        Else
            Return 0
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Unlike ReadBlock, no transponder type or UID is set. Success depends only on the protocol
    ''' call's result, and retInfo is not checked.
    ''' </summary>
    Public Shared Function WriteBlock(ByVal blockNum As Byte, ByVal blockData() As Byte) As Byte
        Dim retInfo As String = ""

        Dim tempDatasetClassicTransponderWrite As New DatasetClassicTransponderWrite
        tempDatasetClassicTransponderWrite.BlockNumber = blockNum
        tempDatasetClassicTransponderWrite.PageCount = 4
        tempDatasetClassicTransponderWrite.Data = blockData

        If MifareProtocol.ClassicTransponerDataWrite(hex0(ActiveCardReader.Type, 2), hex0(ActiveCardReader.SerialNumber, 8), "", tempDatasetClassicTransponderWrite, retInfo) = False Then
            Return 0
        End If
        Return 1
    End Function
End Class
