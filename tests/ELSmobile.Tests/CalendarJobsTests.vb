Imports System.Reflection
Imports System.Windows.Forms
Imports SOLTEDOR.ELS.Mobile
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.Objects

' Time zones, vacations and the master card list through the program's own forms on the
' soltedorComDll32 replacement.
<Collection("soltedorComDll32 database")>
Public Class CalendarJobsTests
    Private Shared ReadOnly App As Assembly = GetType(Device).Assembly

    ' For OnDialog: the form's Shown handler has run (set FormShown), which fills some forms.
    Private Shared Function HasBeenShown(ByVal f As Form) As Boolean
        Return CBool(f.GetType().GetField("FormShown", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
    End Function

    ' Answers the next MsgBox (Mono's MessageBoxForm) with its first button and hands on its text.
    Private Shared Sub OnMessage(ByVal shown As Action(Of String))
        OnDialog("MessageBoxForm", Sub(f)
                                       shown(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                       f.Controls.OfType(Of Button)().First().PerformClick()
                                   End Sub)
    End Sub

    ' timezonesF lists the stored profile; the editor opened on it refuses an interval that
    ' ends before it starts, takes a second Monday interval, and Back with Save stores it in the
    ' database file; the list shows it.
    <Fact>
    Public Sub TimeZoneIsListedEditedAndKept()
        Dim dir As String = OpenNewDatabase("calendarjobs")
        Dim tz As New DeviceTimeZone(3)
        tz.Day0TimeZoneFromTo1 = New TimeZoneFromTo(8, 0, 12, 0)
        DeviceTimeZoneDBConnector.Save(tz)

        Dim f As Object = Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.timezonesF"), True)
        f.Show()
        Try
            Dim tree As TreeView = f.TRE_Timezones
            Assert.Equal(32, tree.Nodes.Count)
            Assert.Equal(7, tree.Nodes("TZ03").Nodes.Count)
            Assert.Equal(0, tree.Nodes("TZ04").Nodes.Count)
            Assert.Contains("08:00-12:00  --:-----:--", tree.Nodes("TZ03").Nodes(0).Text)

            Dim shown As String = Nothing, message As String = Nothing, tuesday As String = Nothing
            tree.SelectedNode = tree.Nodes("TZ03")
            OnDialog("editTimezonesF", Sub(d)
                                           Dim grid As DataGridView = Ctl(d, "GRD_Timezone")
                                           Dim from As DateTimePicker = Ctl(d, "DateTimePicker1"), [to] As DateTimePicker = Ctl(d, "DateTimePicker2")
                                           shown = CStr(grid.Item(1, 0).Value)
                                           from.Value = from.Value.Date.AddHours(16) : [to].Value = [to].Value.Date.AddHours(10)
                                           OnMessage(Sub(m) message = m)
                                           grid.CurrentCell = grid.Item(1, 1)
                                           tuesday = CStr(grid.Item(1, 1).Value)
                                           from.Value = from.Value.Date.AddHours(13) : [to].Value = [to].Value.Date.AddHours(17.5)
                                           grid.CurrentCell = grid.Item(2, 0)
                                           OnDialog("frm_SaveChanges", Sub(s) DirectCast(Ctl(s, "BUT_Yes"), Button).PerformClick())
                                           DirectCast(Ctl(d, "BUT_back"), Button).PerformClick()
                                       End Sub, AddressOf HasBeenShown)
            DirectCast(f.BUT_EditTimezones, Button).PerformClick()
            Assert.Equal("08:00-12:00", shown)
            Assert.Equal(Translation.Translate("txtWrongInterval"), message)
            Assert.Equal("", tuesday)
            Assert.Contains("08:00-12:00  13:00-17:30  --:-----:--", tree.Nodes("TZ03").Nodes(0).Text)

            Assert.Equal(1, CInt(DLL_OpenDatabase(dir)))
            Dim stored As DeviceTimeZone = DeviceTimeZoneDBConnector.Load(3)
            Dim second As TimeZoneFromTo = stored.Day0TimeZoneFromTo2
            Assert.Equal({8, 13, 0, 17, 30}, {CInt(stored.Day0TimeZoneFromTo1.FromHour), second.FromHour, second.FromMinute, second.ToHour, second.ToMinute})
            Assert.Equal(255, CInt(stored.Day1TimeZoneFromTo1.FromHour))
        Finally
            f.Dispose()
        End Try
    End Sub

    ' vacationsF lists the stored periods; the editor opened by a double-click adds a period
    ' in an empty slot, shows it when opened again and changes it, refuses an end before the start
    ' with the program's message, and deletes it; the Delete key deletes the selected period.
    <Fact>
    Public Sub VacationsAreListedAddedChangedAndDeleted()
        OpenNewDatabase("calendarjobs")
        VacationDBConnector.Save(New Vacation(0, New DayMonthCenturyYear(1, 7, 20, 25), New DayMonthCenturyYear(31, 8, 20, 25)))
        Dim v As Object = Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.vacationsF"), True)
        v.Show()
        Try
            Dim lst As ListView = v.LST_Vacations
            Assert.Equal(15, lst.Items.Count)
            Assert.Equal({"[01]", "01.07.25", "31.08.25"}, (From s As ListViewItem.ListViewSubItem In lst.Items(0).SubItems Select s.Text).ToArray())
            Assert.Equal(1, lst.Items(4).SubItems.Count)

            ' Opens the editor on slot 4 and hands it to act.
            Dim edit = Sub(act As Action(Of Form))
                           lst.Items(4).Selected = True
                           OnDialog("editvacationsF", act)
                           Handler(v, "LST_Vacations_Click", EventArgs.Empty)
                       End Sub
            Dim setDates = Sub(d As Form, first As Date, last As Date)
                               DirectCast(Ctl(d, "DateTimePicker1"), DateTimePicker).Value = first
                               DirectCast(Ctl(d, "DateTimePicker2"), DateTimePicker).Value = last
                               DirectCast(Ctl(d, "BUT_Set"), Button).PerformClick()
                           End Sub
            edit(Sub(d) setDates(d, New Date(2026, 12, 24), New Date(2027, 1, 6)))
            Assert.Equal("24.12.26", lst.Items(4).SubItems(1).Text)
            Assert.Equal("06.01.27", lst.Items(4).SubItems(2).Text)

            Dim shown As Date, message As String = Nothing
            edit(Sub(d)
                     shown = DirectCast(Ctl(d, "DateTimePicker2"), DateTimePicker).Value.Date
                     setDates(d, New Date(2026, 12, 24), New Date(2027, 1, 10))
                 End Sub)
            Assert.Equal(New Date(2027, 1, 6), shown)
            edit(Sub(d)
                     OnMessage(Sub(m) message = m)
                     setDates(d, New Date(2027, 2, 1), New Date(2027, 1, 31))
                 End Sub)
            Assert.Equal(Translation.Translate("txtWrongHolInterval"), message)
            Dim stored As Vacation = VacationDBConnector.Load(4)
            Assert.Equal({24, 12, 20, 26, 10, 1, 20, 27}, {CInt(stored.StartDay.Day), stored.StartDay.Month, stored.StartDay.Century, stored.StartDay.Year,
                                                            stored.EndDay.Day, stored.EndDay.Month, stored.EndDay.Century, stored.EndDay.Year})
            Assert.Equal("10.01.27", lst.Items(4).SubItems(2).Text)

            edit(Sub(d) DirectCast(Ctl(d, "BUT_Del"), Button).PerformClick())
            Assert.Null(VacationDBConnector.Load(4))
            Assert.Equal(1, lst.Items(4).SubItems.Count)

            lst.Items(0).Selected = True
            Handler(v, "LST_Vacations_KeyDown", New KeyEventArgs(Keys.Delete))
            Assert.Null(VacationDBConnector.Load(0))
            Assert.Equal(1, lst.Items(0).SubItems.Count)
        Finally
            v.Dispose()
        End Try
    End Sub

    ' frm_MasterCardManagement, opened for a choice as the device checks open it, lists the
    ' temporary card, the multi list's cards and each new card once for every device linked to it;
    ' a double-click on a row selects that row's card.
    <Fact>
    Public Sub MasterCardListShowsTheStoredCardsAndSelectsOne()
        OpenNewDatabase("calendarjobs")
        Dim card = Function(uid As String) New MasterCard With {.TransponderType = TransponderType.HITAG1, .TransponderUID = uid, .Valid = True}
        TempMasterCardDBConnector.Save(card("7E7E7E7E"))
        MultiMasterCardDBConnector.Save(0, card("0A0A0A0A"))
        MultiMasterCardDBConnector.Save(1, card("1B1B1B1B"))
        NewMultiMasterCardDBConnector.Save(0, card("2C2C2C2C"))
        Device.Create(21, &H100, "Door", NewMultiMasterCardDBConnector.Load(0))
        Device.Create(21, &H101, "Gate", NewMultiMasterCardDBConnector.Load(0))
        NewMultiMasterCardDBConnector.Save(1, card("3D3D3D3D"))

        Dim f As Object = Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.frm_MasterCardManagement"), True)
        f.CanMasterCardSelect = True
        Try
            ' Number, UID and (new list) device of each row; the program pads names with NULs,
            ' which Windows does not show.
            Dim rows = Function(lv As ListView) (From i As ListViewItem In lv.Items Select i.Text & " " & i.SubItems(2).Text &
                                                     If(i.SubItems.Count > 4, " " & i.SubItems(4).Text.TrimEnd(ChrW(0)), "")).ToArray()
            Dim temp() As String = Nothing, multi() As String = Nothing, [new]() As String = Nothing
            OnDialog("frm_MasterCardManagement", Sub(d)
                                                      temp = rows(Ctl(d, "ListViewTempMasterCards"))
                                                      multi = rows(Ctl(d, "ListViewMultiMasterCards"))
                                                      Dim lv As ListView = Ctl(d, "ListViewNewMultiMasterCards")
                                                      [new] = rows(lv)
                                                      lv.Items(Array.IndexOf([new], "[001] 2C2C2C2C Door")).Selected = True
                                                      Handler(d, "ListViewNewMultiMasterCards_DoubleClick", EventArgs.Empty)
                                                  End Sub, AddressOf HasBeenShown)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal({"[000] 7E7E7E7E"}, temp)
            Assert.Equal({"[001] 0A0A0A0A", "[002] 1B1B1B1B"}, multi)
            Assert.Equal({"[001] 2C2C2C2C Door", "[001] 2C2C2C2C Gate", "[002] 3D3D3D3D"}, [new].OrderBy(Function(r) r))
            Dim chosen As MasterCard = f.SelectedMasterCard
            Assert.Equal("2C2C2C2C", chosen?.TransponderUID)
        Finally
            f.Dispose()
        End Try
    End Sub
End Class
