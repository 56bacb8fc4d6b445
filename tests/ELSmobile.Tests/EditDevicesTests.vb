Imports System.Reflection
Imports System.Windows.Forms
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Objects

' Editing a lock device with editDevicesF on the soltedorComDll32 replacement: what the form
' shows of the stored device, and what its handlers let Save store.
<Collection("soltedorComDll32 database")>
Public Class EditDevicesTests
    Private Shared ReadOnly App As Assembly = GetType(Device).Assembly

    ' A new database holding one device of the given type (with info changed by setUp) and four
    ' transponders, the first with access; returns editDevicesF opened on the device.
    Private Shared Function OpenDevice(ByVal type As Byte, ByVal setUp As Action(Of Device), ByRef dev As Device, ByRef trd() As Integer) As Object
        OpenNewDatabase("editdevices")
        dev = Device.Create(type, &H1234, "Door", Nothing)
        setUp(dev)
        DeviceDBConnector.Save(dev)
        trd = New Integer(3) {}
        For i As Integer = 0 To 3
            Dim t As Transponder = SOLTEDOR.ELS.Mobile.TransponderDBConnector.Create(SOLTEDOR.ELS.Mobile.Enums.TransponderType.HITAG1, 100 + i)
            t.Surname = "Pan" & i : t.FirstName = "Peter"
            SOLTEDOR.ELS.Mobile.TransponderDBConnector.Save(t)
            trd(i) = t.ID
        Next
        LockPlanDBConnector.Save(New LockPlan(dev.ID, trd(0), 5, 0, 0, 0))
        Dim f As Object = Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.editDevicesF"), True)
        f.set_devID2edit(dev.ID)
        Return f
    End Function

    Private Shared Function Saved(ByVal f As Object) As Boolean
        Return CBool(f.GetType().GetField("dataSaved", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
    End Function

    ' The code (ItemData) of the selected entry, and the entry of a code selected.
    Private Shared Function Code(ByVal cb As ComboBox) As Integer
        Return cb.SelectedItem.ItemData
    End Function

    Private Shared Sub Pick(ByVal cb As ComboBox, ByVal value As Integer)
        For i As Integer = 0 To cb.Items.Count - 1
            If cb.Items(i).ItemData = value Then cb.SelectedIndex = i : Exit Sub
        Next
        Throw New ArgumentException("no entry " & value)
    End Sub

    <Fact>
    Public Sub DeviceIsShownChangedAndSavedThroughBack()
        Dim dev As Device = Nothing, trd() As Integer = Nothing
        Dim f As Object = OpenDevice(77, Sub(d) d.Info.SpecialFunction = 255, dev, trd)
        Try
            ' Stored values are selected; the special function 255 the list lacks becomes "none" and
            ' leaves the form unsaved.
            Assert.Equal(5, Code(f.CMB_CouplingTime))
            Assert.Equal(0, Code(f.cbSpecialFunction))
            Assert.False(f.cbOfficeTZ.Enabled)
            Assert.False(Saved(f))
            Assert.Equal(1, f.LST_Access.Items.Count)

            f.TXT_Description.Text = "Back door"
            Pick(f.CMB_CouplingTime, 12)
            ' Anti-passback keeps its time zone as the permanently-closed one.
            Pick(f.cbSpecialFunction, 2)
            Assert.True(f.cbOfficeTZ.Enabled)
            Pick(f.cbOfficeTZ, 7)
            ' Two transponders that aren't next to each other move at once, and only those.
            f.LST_NoAccess.SetSelected(0, True)
            f.LST_NoAccess.SetSelected(2, True)
            Handler(f, "BUT_Add_Click")
            Assert.Equal(New Integer() {trd(0), trd(1), trd(3)}, (From o As Object In CType(f.LST_Access.Items, IEnumerable) Select CInt(o.ItemData)).ToArray())
            f.LST_Access.SetSelected(0, True)
            Handler(f, "BUT_Remove_Click")
            Assert.True(f.BUT_Save.Enabled)

            ' Back asks about the unsaved changes; Save in that dialog stores them.
            OnDialog("frm_SaveChanges", Sub(d) DirectCast(Ctl(d, "BUT_Yes"), Button).PerformClick())
            Handler(f, "btnBack_Click")
            Assert.Equal(DialogResult.OK, f.DialogResult)

            Dim stored As Device = DeviceDBConnector.Load(dev.ID)
            Assert.Equal("Back door", stored.Description.TrimEnd(ChrW(0)))
            Assert.Equal(12, CInt(stored.Info.CouplingTime))
            Assert.Equal(2, CInt(stored.Info.SpecialFunction))
            Assert.Equal(7, CInt(DeviceExtendedDataDBConnector.Load(stored).TimeZonePermanentlyClose))
            Assert.Null(LockPlanDBConnector.Load(dev.ID, trd(0)))
            Assert.Equal(32, CInt(LockPlanDBConnector.Load(dev.ID, trd(1)).TimeZone))
            Assert.Null(LockPlanDBConnector.Load(dev.ID, trd(2)))
            Assert.Equal(32, CInt(LockPlanDBConnector.Load(dev.ID, trd(3)).TimeZone))

            f.set_devID2edit(dev.ID)
            Assert.Equal(2, Code(f.cbSpecialFunction))
            Assert.Equal(7, Code(f.cbOfficeTZ))
            Assert.Equal(12, Code(f.CMB_CouplingTime))
            Assert.True(Saved(f))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RadioLockKeepsWaitTimeBuzzerAndOfficeZoneOnlyWhileItsFunctionUsesThem()
        Dim dev As Device = Nothing, trd() As Integer = Nothing
        Dim f As Object = OpenDevice(40, Sub(d)
                                             d.Info.SpecialFunction = 3
                                             Dim ext = DeviceExtendedDataDBConnector.Load(d)
                                             ext.TimeZoneOfficeFeature = 9
                                             DeviceExtendedDataDBConnector.Save(ext, d.DeviceType)
                                         End Sub, dev, trd)
        Try
            Assert.Equal(3, Code(f.cbSpecialFunction))
            Assert.Equal(9, Code(f.cbOfficeTZ))
            Assert.Equal("20", f.TextBoxWaitSecondCard.Text)
            Dim buzzer As CheckBox = f.Controls.Find("CB_BuzzerActive", True)(0)
            Assert.True(buzzer.Enabled)
            Assert.False(f.CMB_DepassivNo.Enabled)

            f.TextBoxWaitSecondCard.Text = "30"
            buzzer.Checked = True
            f.chkBattSaveMode.Checked = True
            Handler(f, "BUT_Save_Click")
            Dim stored As Device = DeviceDBConnector.Load(dev.ID)
            Assert.Equal(30, CInt(DeviceExtendedDataDBConnector.Load(stored).TimeSecondTransponderShown))
            Assert.Equal(1, CInt(DeviceExtendedDataExtensionsDBConnector.Load(stored).BuzzerActive))
            Assert.Equal(2, CInt(stored.Info.BatteryLevel))

            ' Without a special function the office time zone is off and keeps its stored value.
            Pick(f.cbSpecialFunction, 0)
            Assert.False(f.cbOfficeTZ.Enabled)
            Pick(f.cbOfficeTZ, 4)
            Handler(f, "BUT_Save_Click")
            stored = DeviceDBConnector.Load(dev.ID)
            Assert.Equal(0, CInt(stored.Info.SpecialFunction))
            Assert.Equal(9, CInt(DeviceExtendedDataDBConnector.Load(stored).TimeZoneOfficeFeature))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ReaderSerialsAreTakenAsHexAndChained()
        Dim dev As Device = Nothing, trd() As Integer = Nothing
        Dim f As Object = OpenDevice(50, Sub(d) d.Info.ReaderCount = 0, dev, trd)
        Try
            Assert.False(f.TXT_Rd2.Enabled)
            f.TXT_Rd1.Text = "1a-2g"
            Assert.Equal("1A2", f.TXT_Rd1.Text)
            Assert.True(f.TXT_Rd2.Enabled)
            Assert.False(f.TXT_Rd3.Enabled)
            Handler(f, "BUT_Save_Click")
            Dim info As DeviceInfo = DeviceDBConnector.Load(dev.ID).Info
            Assert.Equal(1, CInt(info.ReaderCount))
            Assert.Equal(&H31, CInt(info.Reader1DeviceType))
            Assert.Equal(&H1A2, info.Reader1SerialNumber)

            f.set_devID2edit(dev.ID)
            Assert.Equal("000001A2", f.TXT_Rd1.Text)

            ' A second reader equal to the first is refused: only reader 1 counts, and the reader 2
            ' stored before does not come back.
            f.TXT_Rd2.Text = "2b3"
            Handler(f, "BUT_Save_Click")
            Assert.Equal(2, CInt(DeviceDBConnector.Load(dev.ID).Info.ReaderCount))
            f.TXT_Rd2.Text = "1a2"
            OnDialog("MessageBoxForm", Sub(d) d.Controls.OfType(Of Button)().First().PerformClick())
            Handler(f, "BUT_Save_Click")
            Assert.Equal(1, CInt(DeviceDBConnector.Load(dev.ID).Info.ReaderCount))
            f.set_devID2edit(dev.ID)
            Assert.Equal("", f.TXT_Rd2.Text)
        Finally
            f.Dispose()
        End Try
    End Sub
End Class
