Imports System.Reflection
Imports SOLTEDOR.ELS.Mobile

' The radio lock stand-in of STKCom2 wakes with its broadcast, and 002's decouple path (devicesF
' DoMenuAction 8) runs through on it: Handle_DeviceBroadcast4, then the factory reset "N8", which the
' lock never answers.
<Collection("soltedorComDll32 database")>
Public Class RadioBroadcastTests
    Private Shared ReadOnly App As Assembly = GetType(MasterCard).Assembly

    Private Shared Function ModuleCall(ByVal moduleName As String, ByVal method As String, ByVal ParamArray args() As Object) As Object
        Return App.GetType("SOLTEDOR.ELS.Mobile." & moduleName).GetMethod(method).Invoke(Nothing, args)
    End Function

    <Fact>
    Public Sub AMifareLockOfTheInstallationWakesAndIsReset()
        App.GetType("SOLTEDOR.ELS.Mobile.ELS_MOBILE").GetField("AppTitle").SetValue(Nothing, "ELSmobile")
        Environment.SetEnvironmentVariable("STKCOM2_PORT", "STANDIN")
        Environment.SetEnvironmentVariable("STKCOM2_LOCK", "26.0012D391,00ABCDEF")
        Assert.True(CBool(ModuleCall("domcom", "Create_SoltedorCom")))
        MasterCard.SelectedMasterCard = New MasterCard With {.ObjectID = "00ABCDEF"}
        Try
            Assert.True(CBool(ModuleCall("STKCOM_4", "Handle_DeviceBroadcast4", "26", "0012D391", "", True)))
            Dim bc As Object = App.GetType("SOLTEDOR.ELS.Mobile.domcom").GetField("xBroadcastData").GetValue(Nothing)
            Assert.Equal("0100ABCDEF", bc._00_DEST_TYP_SNR)
            ' Channel 5 has no register table of its own: the stick gets its frequency (FREQ1, FREQ0).
            Dim stkcom4 As Type = App.GetType("SOLTEDOR.ELS.Mobile.STKCOM_4")
            stkcom4.GetMethod("Set_RF_RegSet4", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {5, &HD391})
            Dim stk As Object = stkcom4.GetProperty("stkcom4").GetValue(Nothing)
            Dim stick As Object = stk.GetType().BaseType.GetField("stick", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(stk)
            Dim registers As Byte() = stick.GetType().GetField("Registers", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(stick)
            Assert.Equal(New Byte() {&H3B, &H14}, New Byte() {registers(&HE), registers(&HF)})
            Assert.True(MifareProtocol.ResetToFactoryDefaults("26", "0012D391", "", ""))
        Finally
            MasterCard.SelectedMasterCard = Nothing
            Environment.SetEnvironmentVariable("STKCOM2_LOCK", Nothing)
        End Try
    End Sub
End Class
