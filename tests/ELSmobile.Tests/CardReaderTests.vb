Imports System.Reflection
Imports SOLTEDOR.ELS.Mobile
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Enums

' The USB desk reader through 002's own code, HIDCardReader.Init and MifareProtocol, on the reader
' stand-in behind DOMHID (attached with DOMHID_DESK_READER=1): the start sets it up, the master card is read
' and written; without a reader, or with one that doesn't answer, the calls fail.
<Collection("soltedorComDll32 database")>
Public Class CardReaderTests
    Private Shared ReadOnly App As Assembly = GetType(HIDCardReader).Assembly

    Private Shared Function NewSession(ByVal reader As CardReader) As domcom5e.domcom
        OpenNewDatabase("readertests")
        Dim dc As Type = App.GetType("SOLTEDOR.ELS.Mobile.domcom")
        Assert.True(CBool(dc.GetMethod("Create_SoltedorCom").Invoke(Nothing, Nothing)))
        App.GetType("SOLTEDOR.ELS.Mobile.ELS_MOBILE").GetField("ActiveCardReader").SetValue(Nothing, reader)
        Return dc.GetProperty("domcom5e").GetValue(Nothing)
    End Function

    ' As at a DEMO start (mainF_Shown) and in Setup: with the demo master card in slot 0 (its default, all-zero
    ' key pair), a new reader is reprogrammed into encrypted mode, then found encrypted; the master card read as
    ' ReadMasterCard reads it: transponder, header block 8, blank block 9 written and read back.
    <Fact>
    Public Sub DeskReaderIsSetUpAndItsCardReadAndWritten()
        Dim reader As New CardReader()
        NewSession(reader)
        Assert.True(MultiMasterCardDBConnector.Save(0, New MasterCard With {.TransponderType = TransponderType.HITAG1,
            .SpezialTransponderType = SpezialTransponderTypeMifare.MasterCard, .TransponderUID = "EEFFEEFF", .Valid = True}))
        Environment.SetEnvironmentVariable("DOMHID_DESK_READER", "1")
        Try
            Assert.Equal(1, HIDCardReader.Init())
            Assert.Equal("24.00000001", Hex(reader.Type) & "." & Hex(reader.SerialNumber).PadLeft(8, "0"c))
            Assert.Equal(0, HIDCardReader.Init())

            Dim trd, auth As Byte, uid As Integer, block As String = ""
            Assert.Equal(1, CInt(CardReader.GetTransponder(trd, uid, auth)))
            Assert.Equal(1, CInt(trd))
            Assert.Equal(&H3A7C1105, uid)
            Assert.Equal(1, CInt(CardReader.GetBlockFromTransponder(trd, uid, 8, block)))
            Assert.StartsWith("020000001B010001", block)
            Assert.Equal(1, CInt(CardReader.GetBlockFromTransponder(trd, uid, 9, block)))
            Assert.Equal(StrDup(32, "5"), block)
            Assert.Equal(1, CInt(CardReader.SetBlockOnTransponder(9, "00112233445566778899AABBCCDDEEFF")))
            Assert.Equal(1, CInt(CardReader.GetBlockFromTransponder(trd, uid, 9, block)))
            Assert.Equal("00112233445566778899AABBCCDDEEFF", block)
        Finally
            Environment.SetEnvironmentVariable("DOMHID_DESK_READER", Nothing)
        End Try
    End Sub

    ' Without a reader the start goes on (-1); a reader found before that doesn't answer reads no transponder.
    <Fact>
    Public Sub NoReaderOrOneThatDoesNotAnswer()
        Dim dc As domcom5e.domcom = NewSession(New CardReader With {.Type = &H24, .SerialNumber = 1})
        Assert.Equal(-1, HIDCardReader.Init())
        dc.USB_Object = New Domcom5eTests.Reader()   ' no answers queued: it never answers
        Dim trd, auth As Byte, uid As Integer
        Assert.Equal(0, CInt(HIDCardReader.ReadTransponder(trd, uid, auth)))
    End Sub
End Class
