Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports SOLTEDOR.ELS.Mobile
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Objects

' Lock device jobs through devicesF, editDevicesF and serviceF on the soltedorComDll32
' replacement: the devices' context menu, the access list's context menu, the service report by radio.
<Collection("soltedorComDll32 database")>
Public Class DeviceJobsTests
    Private Shared ReadOnly App As Assembly = GetType(Device).Assembly
    Private Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

    ' Answers the modal dialogs that the next call shows, in turn: each act gets the dialog and returns
    ' the text of the button to click (Nothing: the act clicked itself). A message box's text is added
    ' to shown.
    Private Shared Sub OnDialogs(ByVal shown As List(Of String), ByVal ParamArray acts() As Func(Of Form, String))
        Dim done As New HashSet(Of Form), i As Integer = 0
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If Not f.Visible OrElse Not f.Modal OrElse done.Contains(f) Then Continue For
                                   Dim text As FieldInfo = f.GetType().GetField("msgbox_text", Flags)
                                   If text IsNot Nothing Then shown.Add(CStr(text.GetValue(f)))
                                   done.Add(f)
                                   i += 1
                                   If i = acts.Length Then t.Stop()
                                   Dim button As String = acts(i - 1)(f)
                                   For Each b As Button In f.Controls.OfType(Of Button)()
                                       If b.Text = button Then b.PerformClick()
                                   Next
                                   Exit For
                               Next
                           End Sub
        t.Start()
    End Sub

    Private Shared Function Click(ByVal button As String) As Func(Of Form, String)
        Return Function(f) button
    End Function

    ' On devicesF's context menu: the header rows and the details message of the selected
    ' device; Delete asks, No keeps it, Yes deletes it and rebuilds the list.
    ' On editDevicesF's access list: the details of a transponder's lock plan; the time zone
    ' chosen in timezonesDialogF (stored zones and 32) goes to the selected transponders.
    <Fact>
    Public Sub ContextMenusShowDetailsChangeTimeZonesAndDeleteTheDevice()
        OpenNewDatabase("devicejobs")
        Dim dev As Device = Device.Create(71, &HD391, "Front door", Nothing)
        dev.Info.BatteryLevel = 2
        DeviceDBConnector.Save(dev)
        Device.Create(21, &H100, "Back door", Nothing)
        ToDoElementDBConnector.Save(New ToDoElement(dev, ToDoElementState.PCWROTEDATA))
        Dim trd(2) As Integer
        For i As Integer = 0 To 2
            ' A HITAG1 keeps its validation mode where the others keep the access mode.
            Dim t As Transponder = SOLTEDOR.ELS.Mobile.TransponderDBConnector.Create(If(i = 0, Enums.TransponderType.HITAG2, Enums.TransponderType.HITAG1), 100 + i)
            t.Surname = "Pan" & i : t.FirstName = "Peter"
            If i = 0 Then t.TransponderAccessMode = Enums.TransponderAccessMode.PermanentlyOpen
            SOLTEDOR.ELS.Mobile.TransponderDBConnector.Save(t)
            trd(i) = t.ID
        Next
        LockPlanDBConnector.Save(New LockPlan(dev.ID, trd(0), 5, 0, 0, 5))
        LockPlanDBConnector.Save(New LockPlan(dev.ID, trd(1), 5, 0, 0, 0))
        Dim tz As New DeviceTimeZone(7)
        tz.Day0TimeZoneFromTo1 = New TimeZoneFromTo(8, 0, 17, 0)
        DeviceTimeZoneDBConnector.Save(tz)

        Dim shown As New List(Of String)
        Dim ed As Object = Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.editDevicesF"), True)
        Try
            ed.set_devID2edit(dev.ID)
            Dim access As ListBox = ed.LST_Access
            Dim index = Function(id As Integer) (From j In Enumerable.Range(0, access.Items.Count) Where CInt(access.Items(j).ItemData) = id).First()
            access.SetSelected(index(trd(0)), True)
            Handler(ed, "ContextMenuAccessList_Opening", New CancelEventArgs(), Member(ed, "ContextMenuAccessList"))
            OnDialogs(shown, Click("OK"))
            DirectCast(Member(ed, "MI_AccessList_ShowDetails"), ToolStripMenuItem).PerformClick()
            Assert.Equal(Translation.Translate("txtTimezone") & ": 5" & vbCrLf & Translation.Translate("subSpecialFunction") & ": " & vbCrLf &
                         "<1> <3>  [000005]" & vbCrLf & Translation.Translate("txtTransponderFunction") & ": " & Translation.Translate("txtTransponderPOpen"), shown.Last())

            access.SetSelected(index(trd(1)), True)
            Dim offered As String = ""
            OnDialogs(shown, Function(d)
                                 Dim cb As ComboBox = d.Controls.Find("CMB_SelectTimezone", True)(0)
                                 offered = String.Join(",", cb.Items.Cast(Of String)())
                                 cb.Text = "7"
                                 DirectCast(d.Controls.Find("BUT_Set", True)(0), Button).PerformClick()
                                 Return Nothing
                             End Function, Click("OK"))
            DirectCast(Member(ed, "MI_AccessList_ChangeTimezone"), ToolStripMenuItem).PerformClick()
            Assert.Equal("7,32", offered)
            Assert.Equal(Translation.Translate("txtChangedTimezone") & " 7" & vbCrLf & Translation.Translate("txtChangedTransponders") & " 2", shown.Last())
            Assert.Equal(7, CInt(LockPlanDBConnector.Load(dev.ID, trd(0)).TimeZone))
            Assert.Equal(5, CInt(LockPlanDBConnector.Load(dev.ID, trd(0)).SPS3))
            Assert.Equal(7, CInt(LockPlanDBConnector.Load(dev.ID, trd(1)).TimeZone))
            Assert.Null(LockPlanDBConnector.Load(dev.ID, trd(2)))
            Assert.EndsWith(" [7]", access.Items(index(trd(1))).ToString())
        Finally
            ed.Dispose()
        End Try

        Dim f As Object = Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.devicesF"), True)
        f.Show()
        Try
            Dim lv As ListView = DirectCast(f, Form).Controls.Find("lvDevices", True)(0)
            Dim cms As ContextMenuStrip = Member(f, "cmsDevices")
            ' Rows and header show the stored description, padded with NULs (on Windows the text ends there).
            Dim cut = Function(text As String) text.Split(ChrW(0))(0)
            Dim row As String = "DBID" & dev.ID.ToString("000")
            lv.Items(row).Selected = True
            Dim opening As New CancelEventArgs()
            Handler(f, "cmsDevices_Opening", opening, cms)
            Assert.False(opening.Cancel)
            Assert.Equal({"47.0000D391", "Front door"}, {cms.Items(0).Text, cut(cms.Items(1).Text)})
            Assert.False(cms.Items(11).Enabled)

            ' Details runs from the menu's timer, as after a click.
            OnDialogs(shown, Click("OK"))
            Dim n As Integer = shown.Count
            Handler(f, "cmsDevices_ItemClicked", New ToolStripItemClickedEventArgs(cms.Items(3)), cms)
            Dim until As Date = Now.AddSeconds(10)
            While shown.Count = n AndAlso Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
            Assert.Equal(Translation.Translate("txtDevice") & ": 47.0000D391" & vbCrLf & Translation.Translate("txtNewData") & " " & Translation.Translate("txtYes") & vbCrLf &
                         Translation.Translate("txtDeviceType") & ": ELS Pro" & vbCrLf &
                         Translation.Translate("txt_DBMODE") & ": " & Translation.Translate("txt_DBConv") & vbCrLf &
                         Translation.Translate("txtBattery") & ": > 50%" & vbCrLf, shown.Last())

            Dim mobile As Type = App.GetType("SOLTEDOR.ELS.Mobile.ELS_MOBILE")
            mobile.GetField("ReloadToDoList").SetValue(Nothing, False)
            For Each answer As String In {"No", "Yes"}
                Assert.NotNull(DeviceDBConnector.Load(dev.ID))
                lv.Items(row).Selected = True
                OnDialogs(shown, Click(answer))
                Handler(f, "lvDevices_KeyDown", New KeyEventArgs(Keys.Delete), lv)
                Assert.Equal("47.0000D391" & vbCrLf & vbCrLf & Translation.Translate("txtDelDevice"), shown.Last())
            Next
            Assert.Null(DeviceDBConnector.Load(dev.ID))
            Assert.True(CBool(mobile.GetField("ReloadToDoList").GetValue(Nothing)))
            Assert.Equal({"Back door"}, lv.Items.Cast(Of ListViewItem)().Select(Function(r) cut(r.Text)).ToArray())
        Finally
            f.Dispose()
        End Try
    End Sub

    ' devicesF's service button opens serviceF, which waits for the radio lock's wake-up (the stick
    ' stand-in's ELS Pro 47.0000D391 of the demo master card's installation), logs in and shows the
    ' lock's firmware version, service data (wake-ups, commands answered) and first 16 memory bytes.
    <Fact>
    Public Sub ServiceReportShowsTheRadioLocksFirmwareServiceDataAndMemory()
        OpenNewDatabase("devicejobs")
        Environment.SetEnvironmentVariable("STKCOM2_PORT", "STANDIN")
        Environment.SetEnvironmentVariable("STKCOM2_LOCK", Nothing)
        ' As a DEMO start leaves it: the demo master card in slot 0 (mainF_Load), the communication
        ' objects (mainF_Shown); the stick is opened by the first wait for a wake-up.
        MultiMasterCardDBConnector.Save(0, New MasterCard With {.TransponderType = Enums.TransponderType.HITAG1,
            .SpezialTransponderType = Enums.SpezialTransponderTypeMifare.MasterCard, .TransponderUID = "EEFFEEFF", .Valid = True})
        Assert.True(CBool(App.GetType("SOLTEDOR.ELS.Mobile.domcom").GetMethod("Create_SoltedorCom").Invoke(Nothing, Nothing)))
        Device.Create(&H47, &HD391, "Front door", Nothing)

        ' The report is read while serviceF is shown; Back closes it once the reading is over.
        Dim report As String = Nothing, shown As New List(Of String)
        Dim until As Date = Now.AddSeconds(30)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each d As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                   If Not d.Visible Then Continue For
                                   Dim text As FieldInfo = d.GetType().GetField("msgbox_text", Flags)
                                   If text IsNot Nothing Then
                                       shown.Add(CStr(text.GetValue(d)))
                                       d.Controls.OfType(Of Button)().First().PerformClick()
                                   ElseIf d.GetType().Name = "serviceF" AndAlso Not CBool(d.GetType().GetField("Reading", Flags).GetValue(d)) Then
                                       report = d.Controls.Find("txtService", True)(0).Text
                                       If report = "" AndAlso shown.Count = 0 AndAlso Now < until Then Continue For
                                       t.Stop()
                                       DirectCast(d.Controls.Find("btnBack", True)(0), Button).PerformClick()
                                   End If
                               Next
                           End Sub
        Dim f As Object = Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.devicesF"), True)
        f.Show()
        Try
            t.Start()
            DirectCast(DirectCast(f, Form).Controls.Find("btnService", True)(0), Button).PerformClick()
            Assert.Empty(shown)
            ' The lock counts for the whole test run: at least this wake-up and the commands N, O, Q, 88.
            Dim service As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(report,
                Translation.Translate("Servicedaten") & ": ([0-9A-F]{8})([0-9A-F]{8})\r\n")
            Assert.True(service.Success, report)
            Dim count = Function(g As Integer) BitConverter.ToUInt32(Enumerable.Range(0, 4).Select(Function(k) Convert.ToByte(service.Groups(g).Value.Substring(2 * k, 2), 16)).ToArray(), 0)
            Assert.InRange(count(1), 1UI, 1000UI)
            Assert.InRange(count(2), 4UI, 100000UI)
            Assert.Equal(Translation.Translate("txtDevice") & ": 47.0000D391 Front door" & vbCrLf &
                         Translation.Translate("txtFirmware") & ": 01122610" & vbCrLf & service.Value &
                         "EEPROM: 470000D39100000000" & StrDup(14, "00"), report)
        Finally
            t.Stop()
            f.Dispose()
            Environment.SetEnvironmentVariable("STKCOM2_PORT", Nothing)
        End Try
    End Sub
End Class
