' Tests of 001 (domcom5e.domcom): packets built and taken apart through the vbntsvc5 replacement, and
' Send_Command's answers over the USB path (as the desk reader uses it).
Public Class Domcom5eTests
    Private Const Key As String = "00112233445566778899AABBCCDDEEFF00112233445566778899AABBCCDDEEFF"
    Private Declare Function CRC32_SOLTEDOR_Block_BV Lib "vbntsvc5" (ByVal crc As Integer, ByRef data_0 As Byte, ByVal length As Integer) As Integer

    Private Shared Function NewDomcom(ByVal typ As String, ByVal snr As String, ByVal secure As Byte) As domcom5e.domcom
        Dim d As New domcom5e.domcom()
        d.Set_SourceDevice(typ, snr)
        d.RTI_Crypto = secure
        d.RTI_Signature = secure
        d.RTI_NonceEnabled = secure = 1
        d.RTI_SharedKey32 = Key
        Return d
    End Function

    ' A packet as the device (24.12345678) sends it to dstSnr: [cmd, len, status 0, AA, BB], packed (DLL_Mode 1).
    Private Shared Function DeviceAnswer(ByVal dstSnr As Integer, ByVal secure As Byte) As Byte()
        Dim dev As domcom5e.domcom = NewDomcom("24", "12345678", secure)
        dev.DLL_Mode = 1
        dev.Set_DataAddr(3)
        dev.Set_DataHexBuf("00AABB")
        Dim pkt As String = "", timeout As Byte
        dev.Build_CommandData(&H1, dstSnr, "G", 1, timeout, 0, pkt)
        Return Array.ConvertAll(Mid(pkt, 2).ToCharArray(), Function(c) CByte(Asc(c)))
    End Function

    Private Shared Function ToHex(ByVal b() As Byte) As String
        Return BitConverter.ToString(b).Replace("-", "")
    End Function

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    Public Sub CommandPacketIsTakenApartAndAnswerUnpacked(ByVal secure As Byte)
        Dim pc As domcom5e.domcom = NewDomcom("01", "FEFEFEFE", secure)
        pc.DLL_Mode = 1
        pc.Set_DataAddr(2)
        pc.Set_DataHexBuf("0102")
        Dim cmdPkt As String = "", timeout As Byte, bCmd As Byte, bStat As Byte = 128, info As String = ""
        Assert.True(pc.Build_CommandData(&H24, &H12345678, "G", 1, timeout, 0, cmdPkt))
        Dim cmdBytes() As Byte = Array.ConvertAll(Mid(cmdPkt, 2).ToCharArray(), Function(c) CByte(Asc(c)))
        Assert.Equal(secure = 0, ToHex(cmdBytes).Contains("47020102"))

        Dim dev As domcom5e.domcom = NewDomcom("24", "12345678", secure)
        dev.DLL_Mode = 1
        Assert.Equal(0, dev.Unpack_PacketData(&H1, &HFEFEFEFE, ToHex(cmdBytes), bCmd, bStat, info))
        Assert.Equal("0102", info)

        Dim answer As String = ToHex(DeviceAnswer(&HFEFEFEFE, secure))
        bStat = 0
        Assert.Equal(0, pc.Unpack_PacketData(&H24, &H12345678, answer, bCmd, bStat, info))
        Assert.Equal(CByte(&H47), bCmd)
        Assert.Equal(CByte(0), bStat)
        Assert.Equal("AABB", info)

        If secure = 1 Then
            pc.RTI_SharedKey32 = Key.Replace("00", "01")
            Assert.Equal(domcom5e.domcom.DatenpaketFehlercode.Paket_konnte_nicht_entpackt_werden, CType(pc.Unpack_PacketData(&H24, &H12345678, answer, bCmd, bStat, info), domcom5e.domcom.DatenpaketFehlercode))
        End If
    End Sub

    ' The device side of the USB path: each write gets the queued frames as answer, one frame a read.
    Friend Class Reader
        Inherits DOMHID.DeviceComm
        Public Answers As New Queue(Of Byte())
        Private ReadOnly _Out As New Queue(Of Byte())
        Public Overrides Function GetDeviceName() As String
            Return "test reader"
        End Function
        Public Overrides Function IsOpen() As Boolean
            Return True
        End Function
        Public Overrides Function Read() As Byte()
            If _Out.Count = 0 Then Return Nothing
            Return _Out.Dequeue()
        End Function
        Public Overrides Function Write(ByVal data() As Byte) As Boolean
            Do While Answers.Count > 0 : _Out.Enqueue(Answers.Dequeue()) : Loop
            Return True
        End Function
    End Class

    ' RS232/USB frame: 41, length, packet, CRC-32 LoHi, 0D.
    Private Shared Function Frame(ByVal pkt() As Byte) As Byte()
        Dim f(pkt.Length + 6) As Byte
        f(0) = &H41 : f(1) = CByte(pkt.Length)
        pkt.CopyTo(f, 2)
        Dim crc As Integer = CRC32_SOLTEDOR_Block_BV(-1, f(1), pkt.Length + 1)
        BitConverter.GetBytes(crc).CopyTo(f, pkt.Length + 2)
        f(pkt.Length + 6) = &HD
        Return f
    End Function

    <Theory>
    <InlineData(0, &HFEFEFEFE, domcom5e.domcom.DatenpaketFehlercode.OK, "AABB")>
    <InlineData(1, &HFEFEFEFE, domcom5e.domcom.DatenpaketFehlercode.OK, "AABB")>
    <InlineData(0, &HFEFEFE01, domcom5e.domcom.DatenpaketFehlercode.Auswertefehler, Nothing)>
    <InlineData(0, Nothing, domcom5e.domcom.DatenpaketFehlercode.Timeout, "")>
    Public Sub SendCommandOverUsb(ByVal secure As Byte, ByVal dstSnr As Integer?, ByVal expected As domcom5e.domcom.DatenpaketFehlercode, ByVal expectedInfo As String)
        Dim pc As domcom5e.domcom = NewDomcom("01", "FEFEFEFE", secure)
        Dim reader As New Reader()
        If dstSnr.HasValue Then reader.Answers.Enqueue(Frame(DeviceAnswer(dstSnr.Value, secure)))
        pc.USB_Object = reader
        pc.Set_DataAddr(0)
        Dim info As String = ""
        Assert.Equal(expected, pc.Send_Command(&H24, &H12345678, &H47, "G", 200, False, False, False, True, False, info))
        If expectedInfo IsNot Nothing Then Assert.Equal(expectedInfo, info)
    End Sub
End Class
