Imports System.Globalization
Imports System.Linq
Imports System.Reflection
Imports SOLTEDOR.ELS.Mobile
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Objects

' Tests of domcom4.domcom through 002's own ELS code: what the callers put in its buffers goes
' out in the radio frames (to the lock stand-in of STKCom2), and the answers come back as the text the
' callers parse.
<Collection("soltedorComDll32 database")>
Public Class Domcom4Tests
    Private Const Typ As String = "47" ' an ELS radio lock
    Private Const SNr As String = "0001E240"
    Private Shared ReadOnly App As Assembly = GetType(ELSProtocol).Assembly
    Private ReadOnly sent As New List(Of Byte())
    Private ReadOnly dc4 As domcom4.domcom

    Public Sub New()
        Environment.SetEnvironmentVariable("STKCOM2_PORT", "STANDIN")
        Assert.True(CBool(ModuleCall("domcom", "Create_SoltedorCom")))
        dc4 = App.GetType("SOLTEDOR.ELS.Mobile.domcom").GetField("domcom4").GetValue(Nothing)
        Dim stk As New STKCom4.STKCom4Dll()
        Assert.True(stk.FindPortNameAndOpen(""))
        AddHandler stk.DataSend, Sub(res As UInteger, f As Byte()) sent.Add(f)
        App.GetType("SOLTEDOR.ELS.Mobile.STKCOM_4").GetProperty("stkcom4").SetValue(Nothing, stk)
    End Sub

    Private Shared Function ModuleCall(ByVal moduleName As String, ByVal method As String, ByVal ParamArray args() As Object) As Object
        Return App.GetType("SOLTEDOR.ELS.Mobile." & moduleName).GetMethod(method).Invoke(Nothing, args)
    End Function

    ' The lock counts as awake (no wake-up broadcast) for the next commands.
    Private Shared Sub Awake()
        ModuleCall("domcom", "Set_LastRFTickCount4")
    End Sub

    ' The payload of the last frame of command bCmd sent, its fragments joined.
    Private Function Payload(ByVal bCmd As Byte) As Byte()
        Dim data As New List(Of Byte)
        For Each f As Byte() In sent.Where(Function(x) x.Length >= 12 AndAlso x(7) = bCmd)
            If f(8) = &H30 Or f(8) = &H31 Or f(8) = &H34 Or f(8) = &H35 Then data.Clear()
            data.AddRange(f.Skip(12))
        Next
        Return data.Skip(3).Take(data(2)).ToArray()
    End Function

    <Fact>
    Public Sub TimeZoneInfoAndClockAreWrittenAndReadBackAsTheCallersParseThem()
        Awake()
        Assert.True(ELSProtocol.SET_TZI(Typ, SNr, "", "0102030405060708090A0B0C0D0E0F101112131415161718191A1B1C1D1E1F20"))
        Assert.Equal(Enumerable.Range(1, 32).Select(Function(i) CByte(i)), Payload(&HB6))

        Dim dateError As Boolean
        Dim tzi As String = ModuleCall("FUNCTIONS1", "Get_UTC_TimezoneInfo", dateError)
        Assert.False(ELSProtocol.CompareDeviceTimeZone(Typ, SNr, "", ""))
        Assert.True(ELSProtocol.SET_TZI(Typ, SNr, "", tzi))
        Assert.True(ELSProtocol.CompareDeviceTimeZone(Typ, SNr, "", ""))

        ' "E" as ReadDeviceDateTime reads it: 43 characters, weekday digit, date and time from 3.
        Assert.True(ELSProtocol.SET_DATETIME(Typ, SNr, ""))
        Dim args() As Object = {Typ, SNr, "", "E", -1, ""}
        Assert.True(CBool(ModuleCall("domcom", "Send_SoltedorCom", args)))
        Dim text As String = args(5)
        Assert.Equal(43, text.Length)
        Assert.Matches("^[0-6] ", text)
        Dim clock As Date = Date.ParseExact(Mid(text, 3, 19), "dd.MM.yyyy HH:mm:ss", CultureInfo.InvariantCulture)
        Assert.InRange((Now - clock).TotalSeconds, 0, 60)

        ' The soft reset "X" that ends a programming reports the lock's answer.
        Assert.True(ELSProtocol.SoftReset(Typ, SNr, "", ""))
    End Sub

    <Fact>
    Public Sub AuthorisationsGoOutInKitsOfFiveAndComeBackAsCards()
        ' As OnebuttongoF.RFDevicePro fills them; slot 3 stays empty (a transponder without lock plan).
        dc4.DeviceCount = 1
        dc4.KeyCount = 7
        dc4.Set_DevKeyCntBuf(1, 7)
        For i As Integer = 1 To 7
            If i = 3 Then Continue For
            dc4.Set_KeyBuf_OEM(1, i, 1, 101230800, 3112991150, 2, &H80000000)
            dc4.Set_KeyBuf(1, i, 0, 100000 + i, 4)
        Next
        Awake()
        Assert.True(ELSProtocol.ProgrammAuthorizations(0, 2, Typ, SNr, "", ""))
        Assert.Equal(19, Payload(&H46).Length)

        Dim cards() As DatasetAuthorisation = ELSProtocol.GET_CARDS(Typ, SNr, "", 1)
        Assert.Equal({100001, 100002, 100004, 100005, 100006}, cards.Select(Function(c) BitConverter.ToInt32(c.TransponderSerialNumber.Take(4).Reverse().ToArray(), 0)))
        Assert.Equal(#1/1/2023 8:00:00 AM#, cards(0).ValidFrom)
        Assert.Equal(#12/31/2099 11:50:00 AM#, cards(0).ValidTo)
        Assert.Equal(CByte(4), cards(0).WeeklySchedule)
        Assert.Equal(CByte(2), cards(0).SPSBits)
        Assert.Equal(CByte(&H80), cards(0).SpecialFunction)
        Assert.Single(ELSProtocol.GET_CARDS(Typ, SNr, "", 2))
    End Sub

    ' A Mifare lock's card record, as MifareProtocol writes it and GET_CARDS reads it back, keeps its time zone.
    <Fact>
    Public Sub MifareCardRecordKeepsItsTimeZone()
        Dim card As New DatasetAuthorisation With {.TransponderType = Enums.TransponderType.HITAG2, .TransponderSerialNumber = New Byte(6) {},
            .ValidFrom = #1/1/2000#, .ValidTo = #12/31/2099 11:50:00 PM#, .WeeklySchedule = 5}
        Dim back As New DatasetAuthorisation
        back.FillFromBytes_Mifare(card.GetAsByteArray())
        Assert.Equal(CByte(5), back.WeeklySchedule)
    End Sub

    <Fact>
    Public Sub HolidaysOfTheDatabaseGoToTheLockInOneFrame()
        OpenNewDatabase("domcom4tests")
        HolidayDBConnector.Save(New Holiday(0, New DayMonthCenturyYear(25, 12, 20, 24)))
        HolidayDBConnector.Save(New Holiday(7, New DayMonthCenturyYear(1, 5, 20, 25)))

        Awake()
        Assert.True(ELSProtocol.ProgrammHolidays(Typ, SNr, "", ""))
        Assert.Equal(New Byte() {2, 25, 12, 20, 24, 1, 5, 20, 25}, Payload(&H4B))
    End Sub
End Class
