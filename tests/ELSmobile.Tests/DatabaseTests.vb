Imports System.Reflection
Imports SOLTEDOR.ELS.Mobile
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.Objects

' The program's database on the soltedorComDll32 replacement, through 002's own connector
' classes: records saved, found, loaded and deleted, the callers' rules, and what DB_Save keeps.
<Collection("soltedorComDll32 database")>
Public Class DatabaseTests
    Private Shared ReadOnly App As Assembly = GetType(Device).Assembly
    Private ReadOnly dir As String

    ' Each test on a new database in its own folder, opened as the program's start opens WorkingDir.
    Public Sub New()
        dir = OpenNewDatabase("dbtests")
    End Sub

    ' A device with its base record and extended readers (AreaID sits in the second part) is found by
    ' type and serial; deleting it also clears its lock plan, since the slot is used again.
    <Fact>
    Public Sub Device_CreatedFoundAndDeleted()
        Dim dev As Device = Device.Create(&H32, &H1234, "Door", Nothing)
        dev.Info.DeviceID = &H12345 : dev.Info.AreaID = &H4321
        Assert.True(DeviceDBConnector.Save(dev))
        LockPlanDBConnector.Save(New LockPlan(dev.ID, 0, 32, 0, 0, 0))

        Dim found As Device = DeviceDBConnector.Find(&H32, &H1234)
        Assert.Equal(dev.ID, found.ID)
        Assert.StartsWith("Door", found.Description)
        Assert.Equal(&H12345, found.Info.DeviceID)
        Assert.Equal(&H4321, found.Info.AreaID)
        Assert.Null(DeviceDBConnector.Find(&H32, &H1235))

        Assert.True(DeviceDBConnector.Delete(found))
        Assert.Null(DeviceDBConnector.Find(&H32, &H1234))
        Assert.Null(LockPlanDBConnector.Load(dev.ID, 0))
    End Sub

    ' A MifarePRO (0x53) and an ACM 26 (38, its settings in the extended data) keep what was saved.
    <Fact>
    Public Sub Devices_KeepTheirSettings()
        Dim pro As Device = Device.Create(&H53, &H5353, "Door", Nothing)
        pro.Info.DeviceID = &H12345 : pro.Info.CouplingTime = 12 : pro.Info.SpecialFunction = 3
        Assert.True(DeviceDBConnector.Save(pro))
        Dim p As DeviceInfo = DeviceDBConnector.Find(&H53, &H5353).Info
        Assert.Equal({&H12345, 12, 3}, {p.DeviceID, CInt(p.CouplingTime), CInt(p.SpecialFunction)})

        Dim acm As Device = Device.Create(38, &H2626, "Door", Nothing)
        acm.Info.CouplingTime = 12 : acm.Info.FreeDoorTZ = 4 : acm.Info.SpecialFunction = 1 : acm.Info.OverrideTZ0 = 3 : acm.Info.sFctTZ = 7
        Assert.True(DeviceDBConnector.Save(acm))
        Dim a As DeviceInfo = DeviceDBConnector.Find(38, &H2626).Info
        Assert.Equal({12, 4, 1, 3, 7}, {CInt(a.CouplingTime), CInt(a.FreeDoorTZ), CInt(a.SpecialFunction), CInt(a.OverrideTZ0), CInt(a.sFctTZ)})
    End Sub

    ' A new transponder has no validity stored (the defaults up to 2099); names (beyond ASCII), period
    ' and modes saved come back through Find; a deleted one is not found.
    <Fact>
    Public Sub Transponder_CreatedSavedFoundAndDeleted()
        Dim t As Transponder = TransponderDBConnector.Create(TransponderType.HITAG2, -2)
        Assert.Equal(New Date(2099, 12, 31, 23, 50, 0), t.ValidTo)
        t.Surname = "Müller" : t.FirstName = "Zoë"
        t.ValidFrom = New Date(2024, 2, 29, 8, 0, 0) : t.ValidTo = New Date(2030, 12, 31, 23, 59, 0)
        t.TransponderAccessMode = TransponderAccessMode.PermanentlyOpen
        t.TransponderEncryptionMode = TransponderEncryptionMode.Crypt
        Assert.True(TransponderDBConnector.Save(t))

        Dim f As Transponder = TransponderDBConnector.Find(TransponderType.HITAG2, -2)
        Assert.Equal(t.ID, f.ID)
        Assert.Equal("Müller", RTrim(Mid(f.Surname, 1, 20)))
        Assert.Equal("Zoë", RTrim(Mid(f.FirstName, 1, 20)))
        Assert.Equal(t.ValidFrom, f.ValidFrom)
        Assert.Equal(t.ValidTo, f.ValidTo)
        Assert.Equal(TransponderAccessMode.PermanentlyOpen, f.TransponderAccessMode)
        Assert.Equal(TransponderEncryptionMode.Crypt, f.TransponderEncryptionMode)

        Assert.True(TransponderDBConnector.Delete(f))
        Assert.Null(TransponderDBConnector.Find(TransponderType.HITAG2, -2))
    End Sub

    ' A lock plan cell gives access; time zone 255 written means no access, and deleting a
    ' transponder's entries clears them on every device.
    <Fact>
    Public Sub LockPlan_TimeZone255AndTransponderDeleteRemoveAccess()
        LockPlanDBConnector.Save(New LockPlan(3, 2999, 32, 1, 2, 3))
        Dim lp As LockPlan = LockPlanDBConnector.Load(3, 2999)
        Assert.Equal(New Byte() {32, 1, 2, 3}, New Byte() {lp.TimeZone, lp.SPS1, lp.SPS2, lp.SPS3})
        LockPlanDBConnector.Save(New LockPlan(3, 2999, 255, 0, 0, 0))
        Assert.Null(LockPlanDBConnector.Load(3, 2999))

        LockPlanDBConnector.Save(New LockPlan(3, 5, 1, 0, 0, 0))
        LockPlanDBConnector.Save(New LockPlan(4, 5, 1, 0, 0, 0))
        LockPlanDBConnector.DeleteTransponderLockPlanEntrys(5)
        Assert.Null(LockPlanDBConnector.Load(3, 5))
        Assert.Null(LockPlanDBConnector.Load(4, 5))
    End Sub

    ' A time zone whose window starts at 00:00 (NUL bytes next to the 255 fillers) and a
    ' vacation: saved, loaded back and deleted.
    <Fact>
    Public Sub TimeZoneAndVacation_SavedLoadedAndDeleted()
        Dim tz As New DeviceTimeZone(7)
        tz.Day0TimeZoneFromTo1 = New TimeZoneFromTo(0, 0, 12, 30)
        tz.Day6TimeZoneFromTo3 = New TimeZoneFromTo(18, 0, 23, 59)
        DeviceTimeZoneDBConnector.Save(tz)
        Assert.Equal(tz.ToString(), DeviceTimeZoneDBConnector.Load(7).ToString())
        Assert.Null(DeviceTimeZoneDBConnector.Load(8))
        DeviceTimeZoneDBConnector.Delete(tz)
        Assert.Null(DeviceTimeZoneDBConnector.Load(7))

        Dim v As New Vacation(14, New DayMonthCenturyYear(1, 7, 20, 25), New DayMonthCenturyYear(31, 8, 20, 25))
        Assert.True(VacationDBConnector.Save(v))
        Assert.Equal(31, VacationDBConnector.Load(14).EndDay.Day)
        Assert.True(VacationDBConnector.Delete(v))
        Assert.Null(VacationDBConnector.Load(14))
    End Sub

    ' Master cards come back with their text fields; a card saved as not valid, or a slot never
    ' written, loads as Nothing.
    <Fact>
    Public Sub MasterCards_OnlyValidCardsLoad()
        Dim card As New MasterCard With {.TransponderType = TransponderType.HITAG1, .TransponderUID = "0A1B2C3D",
            .ObjectID = "00912345", .Description = "Office", .Valid = True}
        Assert.True(NewMultiMasterCardDBConnector.Save(9, card))
        Dim back As MasterCard = NewMultiMasterCardDBConnector.Load(9)
        Assert.Equal(209, CInt(back.DatabaseIndex))
        Assert.Equal("0A1B2C3D", back.TransponderUID)
        Assert.Equal("00912345", back.ObjectID)
        Assert.StartsWith("Office", back.Description)
        Assert.Null(NewMultiMasterCardDBConnector.Load(8))

        card.Valid = False
        Assert.True(MultiMasterCardDBConnector.Save(4, card))
        Assert.Null(MultiMasterCardDBConnector.Load(4))
    End Sub

    ' A new database reports version 86. DB_Save writes the file and opens it again: a record saved
    ' before it is there when the database is opened again, a record made after it is not.
    <Fact>
    Public Sub DbSave_KeepsWhatWasSavedForTheNextOpen()
        Dim declares As Type = App.GetType("SOLTEDOR.ELS.Mobile.DLL_DECLARES")
        Assert.Equal(86, CInt(declares.GetMethod("DB_GetVersion").Invoke(Nothing, Nothing)))
        Dim saved As Transponder = TransponderDBConnector.Create(TransponderType.HITAG1, 11)
        Dim dbSave As MethodInfo = App.GetType("SOLTEDOR.ELS.Mobile.DLL_FUNCTIONS").GetMethod("DB_Save")
        Assert.True(CBool(dbSave.Invoke(Nothing, New Object() {False, True})))
        TransponderDBConnector.Create(TransponderType.HITAG1, 12)

        Assert.Equal(1, CInt(DLL_OpenDatabase(dir)))
        Assert.Equal(saved.ID, TransponderDBConnector.Find(TransponderType.HITAG1, 11).ID)
        Assert.Null(TransponderDBConnector.Find(TransponderType.HITAG1, 12))
    End Sub
End Class
