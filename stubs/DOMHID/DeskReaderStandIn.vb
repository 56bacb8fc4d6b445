' Stand-in for the USB desk reader (the ELS card reader, device type 24, HID 8801/293), a device not to be had
' here. FindDevices lists it when the environment variable DOMHID_DESK_READER is 1 (see the README); otherwise no
' reader is found. It takes apart each frame domcom5e writes (41, length, packet, CRC-32 LoHi, 0D) with the vbntsvc5
' replacement, answers the commands of the reader jobs packed the same way ([command, length, status 0, data]), and
' holds one HITAG1 card of 16 blocks of 16 bytes that a write changes and a read returns. A packet it can't unpack,
' the routing delete (N8) and commands it doesn't know get no answer. Its state lasts as long as the process.
Imports System.Security.Cryptography

Friend Class DeskReaderStandIn
    Inherits DeviceComm

    Private Declare Function DIALOGS_packPacket3 Lib "vbntsvc5" (ByRef pRespBuf_0 As Byte, ByVal iRespBufSize As Integer, ByRef dstRoutingInfo_0 As Byte, ByVal utc_time As Long, ByVal cnt As Integer, ByVal packet_timeout As Byte, ByVal packet_type As Byte, ByRef pPacket_data7_0 As Byte, ByVal packet_data7_len As Integer, ByRef pTypSnr_0 As Byte) As Integer
    Private Declare Function DIALOGS_unpackPacket3 Lib "vbntsvc5" (ByRef pData7Buf_0 As Byte, ByVal iData7BufSize As Integer, ByRef pReqBuf_0 As Byte, ByVal iReqLen As Integer, ByRef srcRoutingInfo_0 As Byte, ByVal utc_time As Long, ByVal cnt As Integer, ByRef pTypSnr_0 As Byte) As Integer
    Private Declare Function DIALOGS_CreatePublicFromPrivateKey Lib "vbntsvc5" (ByRef pPublicKey_0 As Byte, ByRef pPrivateKey_0 As Byte) As Integer
    Private Declare Function DIALOGS_CreateSharedFromPublicAndPrivateKey Lib "vbntsvc5" (ByRef pSharedKey_0 As Byte, ByRef pPublicKey_0 As Byte, ByRef pPrivateKey_0 As Byte) As Integer
    Private Declare Function CRC32_SOLTEDOR_Block_BV Lib "vbntsvc5" (ByVal crc As Integer, ByRef data_0 As Byte, ByVal length As Integer) As Integer

    Private Shared ReadOnly TypSnr() As Byte = {&H24, &H0, &H0, &H0, &H1}
    Private Shared ReadOnly Version() As Byte = Text.Encoding.ASCII.GetBytes("Stand-in 1.0")
    Private Shared ReadOnly CardUID() As Byte = {&H3A, &H7C, &H11, &H5, 0, 0, 0}
    Private Shared _Reader As DeskReaderStandIn

    Private ReadOnly _PrivateKey(31), _PublicKey(31) As Byte
    Private _SharedKey(31) As Byte
    Private _Routed As Boolean
    Private _Counter As Integer
    Private ReadOnly _Card(255) As Byte
    Private ReadOnly _Out As New Queue(Of Byte())

    ''' <summary>Adds the one reader of the process to a search for its IDs when DOMHID_DESK_READER is 1.</summary>
    Friend Shared Sub Attach(ByVal found As List(Of DeviceComm), ByVal vid As Integer, ByVal pid As Integer)
        If Environment.GetEnvironmentVariable("DOMHID_DESK_READER") <> "1" OrElse vid <> 8801 OrElse pid <> 293 Then Return
        If _Reader Is Nothing Then _Reader = New DeskReaderStandIn()
        found.Add(_Reader)
    End Sub

    Private Sub New()
        RandomNumberGenerator.Create().GetBytes(_PrivateKey)
        DIALOGS_CreatePublicFromPrivateKey(_PublicKey(0), _PrivateKey(0))
        ' A blank master card: block 8 holds the card header (type 02, number 1B 01 0001), the rest the fill pattern.
        For i As Integer = 0 To _Card.Length - 1
            _Card(i) = &H55
        Next
        Dim header() As Byte = {&H2, 0, 0, 0, &H1B, &H1, &H0, &H1}
        header.CopyTo(_Card, 8 * 16)
    End Sub

    Protected Friend Overrides Function Open() As Boolean
        Return True
    End Function

    Public Overrides Function GetDeviceName() As String
        Return "USB desk reader stand-in"
    End Function

    Public Overrides Function IsOpen() As Boolean
        Return True
    End Function

    Public Overrides Sub Close()
    End Sub

    Public Overrides Function Read() As Byte()
        If _Out.Count = 0 Then Return Nothing
        Return _Out.Dequeue()
    End Function

    Public Overrides Function Write(ByVal data() As Byte) As Boolean
        If data.Length < 7 OrElse data(0) <> &H41 OrElse data(1) <> data.Length - 7 Then Return True
        If CRC32_SOLTEDOR_Block_BV(-1, data(1), data(1) + 1) <> BitConverter.ToInt32(data, data.Length - 5) Then Return True
        Dim pkt(data(1) - 1) As Byte
        Array.Copy(data, 2, pkt, 0, pkt.Length)
        Dim routing(83) As Byte
        _SharedKey.CopyTo(routing, 52)
        Dim req(255) As Byte
        Dim n As Integer = DIALOGS_unpackPacket3(req(0), req.Length, pkt(0), pkt.Length, routing(0), 0, 0, TypSnr(0))
        If n < 2 Then Return True
        _Counter = BitConverter.ToInt32(pkt, 13 + n + 1)

        ' The command's data follows its command and length bytes.
        Dim answer As New List(Of Byte)
        Select Case req(0)
            Case &H62 ' GetAlive (B2): type, serial, version, random (the public key), crypto, counters, send mode, signature, routing
                Dim mode As Byte = If(_Routed, 1, 0)
                answer.AddRange(TypSnr) : answer.AddRange(Version) : answer.AddRange(_PublicKey)
                answer.Add(mode) : answer.AddRange(BitConverter.GetBytes(_Counter)) : answer.AddRange({0, 0, 0, 0})
                answer.AddRange({mode, mode, mode})
            Case &H55 ' version (U)
                answer.AddRange(Version)
            Case &HCE ' delete routing (N8): back to plain packets
                _Routed = False
                _SharedKey = New Byte(31) {}
                Return True
            Case &H6B ' set master routing (K2): the gateway's public key at 6-37 gives the key of the crypto mode
                DIALOGS_CreateSharedFromPublicAndPrivateKey(_SharedKey(0), req(2 + 6), _PrivateKey(0))
                _Routed = True
            Case &HE9 ' classic transponder read (IA): type HITAG1, UID (7 bytes), authentication
                answer.Add(1) : answer.AddRange(CardUID) : answer.Add(0)
            Case &HF0 ' classic read data (PA): block at 0, pages at 5; answers the byte count and the pages
                Dim count As Integer = req(2 + 5) * 4
                answer.Add(CByte(count))
                answer.AddRange(_Card.Skip(req(2) * 16).Take(count))
            Case &HEC ' classic write data (LA): block at 0, pages at 5, the data from 38
                Array.Copy(req, 2 + 38, _Card, req(2) * 16, Math.Min(req(2 + 5) * 4, req(1) - 38))
            Case Else
                Return True
        End Select
        answer.InsertRange(0, {req(0), CByte(answer.Count + 1), 0})
        Reply(pkt, n, answer.ToArray())
        Return True
    End Function

    ' Packs data to the command's sender with the command's security flags and packet type, framed as domcom5e reads it.
    Private Sub Reply(ByVal pkt() As Byte, ByVal n As Integer, ByVal data() As Byte)
        Dim routing(83) As Byte
        Array.Copy(pkt, 5, routing, 0, 5)
        routing(41) = pkt(10) And 1
        routing(42) = (pkt(10) >> 1) And 1
        routing(43) = (pkt(10) >> 2) And 1
        _SharedKey.CopyTo(routing, 52)
        Dim resp(255) As Byte
        Dim len As Integer = DIALOGS_packPacket3(resp(0), resp.Length, routing(0), 0, _Counter, 0, pkt(13 + n), data(0), data.Length, TypSnr(0))
        Dim frame(len + 6) As Byte
        frame(0) = &H41
        frame(1) = CByte(len)
        Array.Copy(resp, 0, frame, 2, len)
        BitConverter.GetBytes(CRC32_SOLTEDOR_Block_BV(-1, frame(1), len + 1)).CopyTo(frame, len + 2)
        frame(len + 6) = &HD
        _Out.Enqueue(frame)
    End Sub
End Class
