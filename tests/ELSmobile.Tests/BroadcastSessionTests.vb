Imports System.Reflection
Imports SOLTEDOR.ELS.Mobile

' SetDeviceParams (issue 8) through 002's own code: a radio broadcast sets up domcom5e to talk to the
' device that sent it.
<Collection("soltedorComDll32 database")>
Public Class BroadcastSessionTests
    Private Shared ReadOnly App As Assembly = GetType(MasterCard).Assembly

    Private Shared Function ModuleCall(ByVal moduleName As String, ByVal method As String, ByVal ParamArray args() As Object) As Object
        Return App.GetType("SOLTEDOR.ELS.Mobile." & moduleName).GetMethod(method).Invoke(Nothing, args)
    End Function

    <Fact>
    Public Sub ABroadcastToTheActiveMasterCardSetsUpTheSessionWithTheKeyTheLockShares()
        Assert.True(CBool(ModuleCall("domcom", "Create_SoltedorCom")))
        Dim dc As domcom5e.domcom = App.GetType("SOLTEDOR.ELS.Mobile.domcom").GetProperty("domcom5e").GetValue(Nothing)
        Dim card As New MasterCard With {.ObjectID = "00ABCDEF"}
        Assert.True(card.CreateNewPrivateAndPublicKey())
        Dim lockPrivate As String = StrDup(64, "7")
        MasterCard.SelectedMasterCard = card
        Try
            ModuleCall("GLOBAL_SYMBOLS", "Set_DefaultService", "47", "FFFFFFFF")
            Assert.Equal("47.FFFFFFFF", dc.Get_SourceDevice())
            Assert.Equal(CByte(0), dc.RTI_Crypto)

            ' destination, source, device, CPU id, device key, routing, downlink counter 5 (lo-hi),
            ' uplink counter, crypto, signature, nonce
            Dim bc As String = "01" & card.ObjectID & "0100ABCDEF" & "3500001234" & StrDup(24, "0") &
                dc.Create_PublicFromPrivateKey(lockPrivate) & "01" & "05000000" & "00000000" & "010101"
            Assert.True(CBool(ModuleCall("GLOBAL_SYMBOLS", "SetDeviceParams", bc)))
            Assert.Equal("01.00ABCDEF", dc.Get_SourceDevice())
            Assert.Equal(dc.Create_SharedFromPublicAndPrivateKey(card.ServicePublicKey, lockPrivate), dc.RTI_SharedKey32)
            Assert.Equal(card.ServicePublicKey, dc.RTI_PublicKey32)
            Assert.Equal(CByte(1), dc.RTI_Signature)
            Assert.True(dc.RTI_NonceEnabled AndAlso dc.RTI_AutoIncrPacketCounter)
            Assert.Equal(5, dc.RTI_PacketCounter)
        Finally
            MasterCard.SelectedMasterCard = Nothing
        End Try
    End Sub
End Class
