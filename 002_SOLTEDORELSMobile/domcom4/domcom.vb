' domcom4.domcom: the ELS protocol engine (the older sibling of domcom5e.domcom). Holds the data
' buffers the callers fill before a command, builds the radio frame for an ELS command and turns
' the answer bytes into the hex text the callers parse.
Imports skwcomm4
Imports skwsock5

Public Class domcom

    Private _CommObject As xcomm
    Private _SockObject As xsock

    Private sendbuf(255) As Byte
    Private recvbuf(255) As Byte
    Private recvbufX(255) As Byte

    Private _DeviceCount As Integer
    Private _KeyCount As Integer
    Private _KeyDevice As Integer
    Private _FTagCount As Integer
    Private _ZZoneCount As Integer
    Private _THK_AESCount As Integer
    Private DisableProSNrCheck As Boolean

    Public WriteOnly Property CommObject() As xcomm
        Set(ByVal value As xcomm)
            _CommObject = value
        End Set
    End Property

    Public WriteOnly Property SockObject() As xsock
        Set(ByVal value As xsock)
            _SockObject = value
        End Set
    End Property

    Public Property DeviceCount() As Integer
        Get
            Return _DeviceCount
        End Get
        Set(ByVal value As Integer)
            _DeviceCount = value
        End Set
    End Property

    Public Property KeyCount() As Integer
        Get
            Return _KeyCount
        End Get
        Set(ByVal value As Integer)
            _KeyCount = value
        End Set
    End Property

    Public Property KeyDevice() As Integer
        Get
            Return _KeyDevice
        End Get
        Set(ByVal value As Integer)
            _KeyDevice = value
        End Set
    End Property

    Public Property FTagCount() As Integer
        Get
            Return _FTagCount
        End Get
        Set(ByVal value As Integer)
            _FTagCount = value
        End Set
    End Property

    Public Property ZZoneCount() As Integer
        Get
            Return _ZZoneCount
        End Get
        Set(ByVal value As Integer)
            _ZZoneCount = value
        End Set
    End Property

    Public Property THK_AESCount() As Integer
        Get
            Return _THK_AESCount
        End Get
        Set(ByVal value As Integer)
            _THK_AESCount = value
        End Set
    End Property

    Public WriteOnly Property PRO_DisableSNrCheck() As Boolean
        Set(ByVal value As Boolean)
            DisableProSNrCheck = value
        End Set
    End Property

    Public Sub Set_AnlagenDevice(ByVal aTyp As Byte, ByVal aSNr As Integer)
    End Sub

    Public Sub Set_EpromAddr(ByVal eLen As Integer, ByVal eAdr As Integer)
    End Sub

    Public Sub Set_EpromHexBuf(ByVal hBuf As String)
    End Sub

    Public Sub PRO_SetAESKeyBuf32(ByVal AESKey32 As String, ByVal Encrypted As Boolean)
    End Sub

    Public Sub Set_DevKeyCntBuf(ByVal devIdx As Integer, ByVal keyCnt As Integer)
    End Sub

    Public Sub Set_KeyBuf(ByVal devIdx As Integer, ByVal keyIdx As Integer, ByVal kTyp As Byte, ByVal kSNr As Integer, ByVal kZZone As Byte)
    End Sub

    Public Sub Set_KeyBuf_OEM(ByVal devIdx As Integer, ByVal keyIdx As Integer, ByVal kTyp As Byte, ByVal GueltigVon As Double, ByVal GueltigBis As Double, ByVal Access1 As Integer, ByVal Access2 As Integer)
    End Sub

    Public Sub Set_FTagBuf(ByVal idx As Integer, ByVal tag As Byte, ByVal monat As Byte, ByVal jhd As Byte, ByVal jahr As Byte)
    End Sub

    Public Sub Set_ZZoneBuf7(ByVal zCounter As Byte, ByVal zNumber As Integer, ByVal zBuf(,,) As Byte)
    End Sub

    Public Sub Set_ZZoneBuf4(ByVal zNumber As Integer, ByVal zBuf(,,) As Byte)
    End Sub

    Public Sub Build_PRO_RFCommand(ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer, ByVal bCmd As Byte, ByVal BlockNr As Integer, ByVal SyncWord As Integer, ByRef sBuf() As Byte, ByRef bReplyBit As Byte, ByRef PackReadTimeOut As Integer, ByRef SBFlags As Integer)
    End Sub

    Public Function Build_PRO_RFReturnData(ByVal bCmd As Byte, ByVal rBuf() As Byte, ByVal dataLen As Integer) As String
        Return ""
    End Function

    Public Function Send_Command(ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer, ByVal cmd As String, ByVal BlockNr As Integer, ByVal dAdr As Integer, ByVal timeout As Integer, ByVal xwait As Integer, ByVal NoAnswer As Boolean, ByVal ViaComm As Boolean, ByVal ViaSock As Boolean, ByVal b4 As Boolean, ByVal b5 As Boolean, ByRef retinfo As String) As Integer
        Return -9
    End Function

    Public Function Get_SendBufDebug() As String
        Return ""
    End Function

    Public Function Get_RecvBufDebug() As String
        Return ""
    End Function

    Public Function Get_RecvBufXDebug() As String
        Return ""
    End Function

End Class
