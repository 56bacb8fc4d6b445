Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports SOLTEDOR.ELS.Mobile
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.Objects

' The transponder and event jobs of management through transpondersF, edittranspondersF,
' devicesF and Events1F on the soltedorComDll32 replacement, answering the dialogs they show.
<Collection("soltedorComDll32 database")>
Public Class TransponderEventJobsTests
    Private Shared ReadOnly App As Assembly = GetType(Device).Assembly
    ' What went wrong inside a dialog's answer; the dialog is closed and the test fails after it.
    Private failure As Exception

    ' A new database with a lock (type 28) and the transponder Peter Pan, as the program's start
    ' sets the folder and the title the form settings are kept under; returns the folder.
    Private Shared Function OpenDatabaseWithLockAndPan(ByRef dev As Device, ByRef pan As Transponder) As String
        Dim dir As String = OpenNewDatabase("trdevtjobs")
        dev = Device.Create(&H28, &H1234, "Front door", Nothing)
        pan = TransponderDBConnector.Create(TransponderType.HITAG1, &H1234ABCD)
        pan.Surname = "Pan" : pan.FirstName = "Peter"
        TransponderDBConnector.Save(pan)
        Return dir
    End Function

    ' Acts on the dialog named typeName once the call that follows shows it modally.
    Private Sub OnDialog(ByVal typeName As String, ByVal act As Action(Of Form))
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each d As Form In Application.OpenForms
                                   If d.GetType().Name = typeName AndAlso d.Visible Then
                                       t.Stop()
                                       Try
                                           act(d)
                                       Catch ex As Exception
                                           failure = ex
                                           d.Close()
                                       End Try
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ' MsgBox on Mono: keeps the message and presses its default button (OK, or Yes of Yes/No).
    Private Sub OnMessage(ByVal texts As List(Of String))
        OnDialog("MessageBoxForm", Sub(d)
                                       texts.Add(CStr(d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d)))
                                       DirectCast(d.AcceptButton, Button).PerformClick()
                                   End Sub)
    End Sub

    ' the transponders are listed as type.UID with their names; Details shows
    ' type and validity; Edit (double-click) changes name, validity (minutes rounded, with the
    ' program's note) and the locks it opens, kept through Save in Back's question, but not a validity
    ' that ends before it starts; Delete with Yes removes the transponder.
    <Fact>
    Public Sub TranspondersAreListedShownEditedAndDeleted()
        Dim dev As Device = Nothing, pan As Transponder = Nothing
        OpenDatabaseWithLockAndPan(dev, pan)
        Dim hook As Transponder = TransponderDBConnector.Create(TransponderType.HITAG2, 7)
        hook.Surname = "Hook" : hook.FirstName = "" : TransponderDBConnector.Save(hook)

        Dim f As Object = Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.transpondersF"), True)
        Dim edit As Form = Nothing
        f.Show()
        Try
            Application.DoEvents()
            Dim lv As ListView = Member(f, "lvTransponders")
            Assert.Equal({"01.1234ABCD", "00.00000007"}, (From i As ListViewItem In lv.Items Select i.Text).ToArray())
            Assert.Equal({"Pan, Peter", "Hook"}, (From i As ListViewItem In lv.Items Select i.SubItems(1).Text).ToArray())
            Assert.Equal("(2)", f.txtTrspCnt.Text)

            Dim texts As New List(Of String)
            lv.Items(0).Selected = True
            Handler(f, "cmsTransponder_Opening", New CancelEventArgs())
            OnMessage(texts)
            Handler(f, "cmsTransponder_ItemClicked", New ToolStripItemClickedEventArgs(CType(Member(f, "cmsTransponder"), ContextMenuStrip).Items("CMSI03")))
            Handler(f, "TIM_MenuAction_Tick", EventArgs.Empty)
            Assert.Contains("01.1234ABCD", texts(0))
            Assert.Contains(Translation.Translate("txtHitag1"), texts(0))
            Assert.Contains(CStr(pan.ValidTo), texts(0))

            Dim lockShown() As String = Nothing
            OnDialog("edittranspondersF", Sub(e As Object)
                                              edit = e
                                              lockShown = (From o As Object In CType(e.LST_NoAccess.Items, IEnumerable) Select o.ToString().TrimEnd(ChrW(0))).ToArray()
                                              e.TXT_Lastname.Text = "Smith"
                                              e.TXT_Firstname.Text = "Anna"
                                              CType(Member(e, "DTP_from"), DateTimePicker).Value = New Date(2025, 3, 1, 8, 12, 0)
                                              CType(Member(e, "DTP_to"), DateTimePicker).Value = New Date(2026, 2, 28, 17, 0, 0)
                                              e.LST_NoAccess.SetSelected(0, True)
                                              Handler(e, "BUT_Add_Click", EventArgs.Empty)
                                              OnDialog("frm_SaveChanges", Sub(q) DirectCast(q.Controls.Find("BUT_Yes", True)(0), Button).PerformClick())
                                              OnMessage(texts)
                                              Handler(e, "BUT_Back_Click", EventArgs.Empty)
                                          End Sub)
            Handler(f, "lvTransponders_DoubleClick", EventArgs.Empty)
            Assert.Null(failure)
            Assert.Equal({"Front door"}, lockShown)
            Assert.Contains("01.03.2025 08:15", texts(1))
            Assert.Equal("Smith, Anna", lv.Items(0).SubItems(1).Text)
            Dim stored As Transponder = TransponderDBConnector.Find(TransponderType.HITAG1, &H1234ABCD)
            Assert.Equal("Smith", RTrim(Mid(stored.Surname, 1, 20)))
            Assert.Equal("Anna", RTrim(Mid(stored.FirstName, 1, 20)))
            Assert.Equal(New Date(2025, 3, 1, 8, 15, 0), stored.ValidFrom)
            Assert.Equal(New Date(2026, 2, 28, 17, 0, 0), stored.ValidTo)
            Assert.Equal(32, CInt(LockPlanDBConnector.Load(dev.ID, pan.ID).TimeZone))

            ' A validity that ends before it starts is refused with the program's message and not stored.
            Dim refused As New List(Of String)
            OnDialog("edittranspondersF", Sub(e As Object)
                                              CType(Member(e, "DTP_from"), DateTimePicker).Value = New Date(2026, 3, 1, 8, 0, 0)
                                              CType(Member(e, "DTP_to"), DateTimePicker).Value = New Date(2025, 3, 1, 8, 0, 0)
                                              OnDialog("frm_SaveChanges", Sub(q) DirectCast(q.Controls.Find("BUT_Yes", True)(0), Button).PerformClick())
                                              OnMessage(refused)
                                              Handler(e, "BUT_Back_Click", EventArgs.Empty)
                                          End Sub)
            Handler(f, "lvTransponders_DoubleClick", EventArgs.Empty)
            Assert.Null(failure)
            Assert.StartsWith(Translation.Translate("txtBadInput"), refused.Single())
            stored = TransponderDBConnector.Find(TransponderType.HITAG1, &H1234ABCD)
            Assert.Equal(New Date(2025, 3, 1, 8, 15, 0), stored.ValidFrom)

            lv.Items(0).Selected = False
            lv.Items(1).Selected = True
            OnMessage(texts)
            Handler(f, "lvTransponders_KeyDown", New KeyEventArgs(Keys.Delete))
            Assert.StartsWith("00.00000007", texts(2))
            Assert.Null(TransponderDBConnector.Find(TransponderType.HITAG2, 7))
            Assert.Equal({"01.1234ABCD"}, (From i As ListViewItem In lv.Items Select i.Text).ToArray())
            Assert.Equal("(1)", f.txtTrspCnt.Text)
        Finally
            f.Dispose()
            If edit IsNot Nothing Then edit.Dispose()
        End Try
    End Sub

    ' events a lock's read stored (the Mifare read's SaveEvents) are shown from
    ' the device list's "Events" entry with date, transponder name and event text; the export writes
    ' them as CSV under the name typed in the save dialog; Delete with Yes removes them, and the
    ' device list no longer offers them.
    <Fact>
    Public Sub StoredEventsAreShownExportedAndDeleted()
        Dim dev As Device = Nothing, pan As Transponder = Nothing
        Dim dir As String = OpenDatabaseWithLockAndPan(dev, pan)
        ' As the lock sends them: code (1 door), info (tax code 1 open, 0 closed), seconds since
        ' 1970 low byte first, transponder type and UID.
        Dim events(2000) As DatasetEvent
        For i As Integer = 0 To 1
            Dim secs() As Byte = BitConverter.GetBytes(CInt((New Date(2024, 5, 17, 9, 30, 5 + i) - New Date(1970, 1, 1)).TotalSeconds))
            events(i) = New DatasetEvent()
            events(i).FillFromBytes_Mifare(i, New Byte() {1, CByte(If(i = 0, &H20, 0)), secs(0), secs(1), secs(2), secs(3), 1, &H12, &H34, &HAB, &HCD, 0, 0, 0}, "28")
        Next
        DeviceEventDBConnector.SaveEvents(&H28, &H1234, events)

        Dim f As Object = Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.devicesF"), True)
        Dim evf As Form = Nothing
        f.Show()
        Try
            Dim cms As ContextMenuStrip = Member(f, "cmsDevices")
            CType(Member(f, "lvDevices"), ListView).Items(0).Selected = True
            Handler(f, "cmsDevices_Opening", New CancelEventArgs())
            Assert.True(cms.Items(13).Enabled)

            Dim rows()() As String = Nothing, title As String = Nothing, texts As New List(Of String), nodesLeft As Integer = -1
            OnDialog("Events1F", Sub(e As Object)
                                     evf = e
                                     title = CType(Member(e, "TXT_DeviceName"), Label).Text
                                     rows = (From i As ListViewItem In CType(Member(e, "LvEventList"), ListView).Items
                                             Select (From s As ListViewItem.ListViewSubItem In i.SubItems Select s.Text).ToArray()).ToArray()
                                     ' Export from the event list's menu; the save dialog gets a name without extension.
                                     OnDialog("DialogForm", Sub(d)
                                                                Dim name As ComboBox = (From c In d.Controls.OfType(Of ComboBox)() Where c.DropDownStyle = ComboBoxStyle.DropDown).First()
                                                                name.Text = "events"
                                                                DirectCast(d.AcceptButton, Button).PerformClick()
                                                            End Sub)
                                     Handler(e, "CmsEvents_ItemClicked", New ToolStripItemClickedEventArgs(CType(Member(e, "cmsEvents"), ContextMenuStrip).Items(0)))
                                     Handler(e, "TimerMenuAction_Tick", EventArgs.Empty)
                                     ' Delete on the lock's node, selected as the form opened.
                                     OnMessage(texts)
                                     Dim tree As TreeView = Member(e, "TvDevices")
                                     Handler(e, "DeviceTree_KeyDown", New KeyEventArgs(Keys.Delete))
                                     nodesLeft = tree.Nodes.Count
                                     Handler(e, "BtnBack_Click", EventArgs.Empty)
                                 End Sub)
            Handler(f, "cmsDevices_ItemClicked", New ToolStripItemClickedEventArgs(cms.Items(13)))
            Handler(f, "TimerMenuAction_Tick", EventArgs.Empty)
            Assert.Null(failure)

            Assert.Equal(Translation.Translate("txtEvents") & ": Front door", title.TrimEnd(ChrW(0)))
            Assert.Equal(2, rows.Length)
            Dim shown As String = events(0).DateTime.ToString("dd.MM.yyyy   HH:mm:ss")
            Assert.Equal({"0001", shown, "", "Pan, Peter"}, rows(0).Take(4).ToArray())
            Assert.EndsWith("(" & Translation.TranslateEventMessageMifare("Offen") & ")", rows(0)(4))
            Assert.EndsWith("(" & Translation.TranslateEventMessageMifare("Geschlossen") & ")", rows(1)(4))

            Dim csv() As String = IO.File.ReadAllLines(dir & "events.csv")
            Assert.Equal(Translation.Translate("txtDevice") & ": 28.00001234", csv(1))
            Assert.Equal(6, csv(3).Split(";"c).Length)
            Assert.Equal("""0001"";""" & shown & """;"""";""'Pan, Peter"";""" & rows(0)(4) & """;""""", csv(4))
            Assert.Equal(6, csv.Length)

            Assert.StartsWith("28.00001234", texts(0))
            Assert.Equal(0, nodesLeft)
            Handler(f, "cmsDevices_Opening", New CancelEventArgs())
            Assert.False(cms.Items(13).Enabled)
        Finally
            f.Dispose()
            If evf IsNot Nothing Then evf.Dispose()
        End Try
    End Sub
End Class
