Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports SOLTEDOR.ELS.Mobile
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.Objects

' Jobs of the start and of the main window through mainF's own code: the CD key prompt of the
' start, the to-do list kept from the device menu, and Info with the terms of use.
<Collection("soltedorComDll32 database")>
Public Class StartJobsTests
    <DllImport("libc")>
    Private Shared Function symlink(ByVal target As String, ByVal linkPath As String) As Integer
    End Function
    Private Shared ReadOnly App As Assembly = GetType(MasterCard).Assembly
    Private Const KeyPath As String = "Software\SOLTEDOR Sicherheitstechnik\ELSmobile"
    Private Const Inst As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private Shared Function Run(ByVal moduleName As String, ByVal name As String, ParamArray args() As Object) As Object
        Return App.GetType("SOLTEDOR.ELS.Mobile." & moduleName).GetMethod(name).Invoke(Nothing, args)
    End Function

    ' A new working folder as the program is installed in: its native library (the start loads it from
    ' there) and the terms of use beside the database; WorkingDir and AppTitle as MainInit sets them (the
    ' folder and a backslash). Returns WorkingDir.
    Private Shared Function NewWorkingDir() As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "startjobs" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(dir, "Lizenz"))
        Assert.Equal(0, symlink(IO.Path.Combine(IO.Path.GetDirectoryName(App.Location), "libsoltedorComDll32.so"), IO.Path.Combine(dir, "libsoltedorComDll32.so")))
        IO.File.WriteAllText(IO.Path.Combine(dir, "Lizenz", "Nutzungsbedingungen ELS Software 2018-05-20.rtf"), "{\rtf1\ansi Terms of the test\par}")
        App.GetType("SOLTEDOR.ELS.Mobile.ELS_MOBILE").GetField("WorkingDir").SetValue(Nothing, dir & "\")
        App.GetType("SOLTEDOR.ELS.Mobile.ELS_MOBILE").GetField("AppTitle").SetValue(Nothing, "ELSmobile")
        Return dir & "\"
    End Function

    ' Lets the dialog's own events (Shown, its timers) run until done is true, at most 5 s.
    Private Shared Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim until As Date = Date.Now.AddSeconds(5)
        While Not done() AndAlso Date.Now < until
            Application.DoEvents()
        End While
    End Sub

    ' The text of a MsgBox (on Mono a MessageBoxForm), which is then closed.
    Private Shared Function OnMsgBox(ByVal shown As List(Of String)) As Timer
        Return OnDialog("MessageBoxForm", Sub(f)
                                              shown.Add(CStr(f.GetType().GetField("msgbox_text", Inst).GetValue(f)))
                                              f.Close()
                                          End Sub)
    End Function

    ' mainF's Load as the program's start runs it, with the language known; the CD key prompt (InputBox,
    ' On Mono a plain Form) is answered with key, or with its default when key is Nothing. Returns mainF
    ' and the prompt's text and default.
    Private Shared Function Start(ByVal key As String, ByRef prompt As String, ByRef defaultKey As String) As Form
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(KeyPath)
            k.SetValue("LANGUAGE", "English")
        End Using
        Dim p As String = Nothing, d As String = Nothing
        OnDialog("Form", Sub(f)
                             p = f.Controls.OfType(Of Label)().First().Text
                             Dim box As TextBox = f.Controls.OfType(Of TextBox)().First()
                             d = box.Text
                             If key IsNot Nothing Then box.Text = key
                             f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                         End Sub)
        Dim main As Form = CType(Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.mainF"), True), Form)
        Handler(main, "mainF_Load")
        prompt = p : defaultKey = d
        Return main
    End Function

    ' at the start the CD key prompt offers DEMO; a key that isn't one ends the start with the
    ' program's message and creates nothing; the default DEMO creates the demo locks and cards, the demo
    ' master card in slot 0, keeps the key and marks the title.
    <Fact>
    Public Sub CdKeyPrompt_WrongKeyEndsTheStart_DemoCreatesTheDemoData()
        KeepingRegistry(
            Sub()
                Dim prompt As String = Nothing, defaultKey As String = Nothing
                Dim messages As New List(Of String)
                NewWorkingDir()
                Dim msg As Timer = OnMsgBox(messages)
                Dim main As Form = Start("ABCD-1234", prompt, defaultKey)
                msg.Stop()
                ' Application.Exit at the end of the start leaves a quit for the next message loop.
                Application.DoEvents()
                Try
                    Assert.Equal(Translation.Translate("txtEnterCDkey"), prompt)
                    Assert.Equal("DEMO", defaultKey)
                    Assert.Equal({Translation.Translate("txtBadInput")}, messages)
                    Assert.True(main.IsDisposed)
                    Assert.Equal("", Run("FUNCTIONS1", "readReg", "CD-KEY"))
                    Assert.Equal(0, CInt(Run("DLL_FUNCTIONS", "DB_DeviceCount")))
                Finally
                    main.Dispose()
                End Try

                NewWorkingDir()
                main = Start(Nothing, prompt, defaultKey)
                Try
                    Assert.EndsWith("(DEMO)", main.Text)
                    Assert.Equal("DEMO", Run("FUNCTIONS1", "readReg", "CD-KEY"))
                    Assert.True(CBool(App.GetType("SOLTEDOR.ELS.Mobile.ELS_MOBILE").GetField("DEMO_MODE").GetValue(Nothing)))
                    Assert.Equal(13, CInt(Run("DLL_FUNCTIONS", "DB_DeviceCount")))
                    Assert.StartsWith("ELS-P", DeviceDBConnector.Load(0).Description)
                    Dim cards As Integer = 0
                    For i As Integer = 0 To 2999
                        If TransponderDBConnector.Load(i) IsNot Nothing Then cards += 1
                    Next
                    Assert.Equal(7, cards)
                    Dim master As MasterCard = MultiMasterCardDBConnector.Load(0)
                    Assert.Equal("EEFFEEFF", master.TransponderUID)
                    Assert.True(master.Valid)
                Finally
                    main.Dispose()
                End Try
            End Sub)
    End Sub

    ' Management, the device list, a lock's menu "put on the to-do list": back in the main
    ' window the to-do list shows the lock; "take off the to-do list" the same way empties it again.
    <Fact>
    Public Sub ToDoList_ALockPutOnFromTheDeviceMenuIsShownAndTakenOff()
        Dim dir As String = NewWorkingDir()
        Assert.Equal(1, CInt(DLL_OpenDatabase(dir)))
        Dim door As Device = Device.Create(21, &H100, "Front door", Nothing)
        Device.Create(21, &H101, "Back door", Nothing)
        Dim main As Form = CType(Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.mainF"), True), Form)
        Try
            Dim toDo As ListBox = Ctl(main, "LST_ToDo")
            For Each item As String In {"CMSI06", "CMSI07"}
                Dim menuItem As String = item
                OnDialog("managementF", Sub(m)
                                            OnDialog("devicesF", Sub(d)
                                                                     Dim lv As ListView = Ctl(d, "lvDevices")
                                                                     lv.Items("DBID" & door.ID.ToString("000")).Selected = True
                                                                     Dim menu As ContextMenuStrip = Member(d, "cmsDevices")
                                                                     ' Mono's PerformClick on a menu item doesn't raise the menu's ItemClicked.
                                                                     Handler(d, "cmsDevices_ItemClicked", New ToolStripItemClickedEventArgs(menu.Items(menuItem)), menu)
                                                                     Dim t As Timer = CObj(d).TimerMenuAction
                                                                     WaitFor(Function() Not t.Enabled)
                                                                     DirectCast(Ctl(d, "btnBack"), Button).PerformClick()
                                                                 End Sub,
                                                     Function(d) d.Cursor Is Cursors.Default AndAlso CType(Ctl(d, "lvDevices"), ListView).Items.Count = 2)
                                            Dim menuList As ListView = Ctl(m, "LVI_Menu")
                                            menuList.Items(3).Focused = True
                                            Handler(m, "LVI_Menu_KeyUp", New KeyEventArgs(Keys.Enter), menuList)
                                            DirectCast(Ctl(m, "BUT_Back"), Button).PerformClick()
                                        End Sub)
                ' Under the test's timers Mono doesn't always raise Shown when the device list is shown a second
                ' time (the running program does), so the second visit gets a new devicesF.
                Dim forms As Object = App.GetType("SOLTEDOR.ELS.Mobile.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
                forms.devicesF = Nothing
                main.GetType().GetMethod("Management_Show", Inst).Invoke(main, Nothing)
                If menuItem = "CMSI06" Then
                    Assert.True(ToDoElementDBConnector.Exist(door, ToDoElementState.PCWROTEDATA))
                    ' The description is shown as stored, with the NULs that pad it.
                    Assert.Equal({"Front door"}, toDo.Items.Cast(Of String)().Select(Function(x) x.TrimEnd(ChrW(0))).ToArray())
                Else
                    Assert.False(ToDoElementDBConnector.Exist(door, ToDoElementState.PCWROTEDATA))
                    Assert.Empty(toDo.Items)
                End If
            Next
        Finally
            main.Dispose()
        End Try
    End Sub

    ' Info from the main window after a DEMO start shows the assembly's own version, the database
    ' folder, the database mode and the DEMO key as "-"; its button lists what is supported; the terms
    ' button opens licenseF on the terms of use in the working folder.
    <Fact>
    Public Sub Info_ShowsVersionFolderAndMode_TermsOpenTheTermsFile()
        KeepingRegistry(
            Sub()
                Dim dir As String = NewWorkingDir()
                Dim main As Form = Start(Nothing, Nothing, Nothing)
                Dim shown As New Dictionary(Of String, String)
                Dim messages As New List(Of String)
                Dim msg As Timer = Nothing
                Try
                    OnDialog("infoF", Sub(f)
                                          For Each n As String In {"TXT_Info", "TXT_DBDir", "TXT_System", "TextBox_CDKey"}
                                              shown(n) = Ctl(f, n).Text
                                          Next
                                          msg = OnMsgBox(messages)
                                          DirectCast(Ctl(f, "Command1"), Button).PerformClick()
                                          ' A message of licenseF (a file it can't load) is kept and closed too.
                                          msg = OnMsgBox(messages)
                                          OnDialog("licenseF", Sub(l)
                                                                   WaitFor(Function() Ctl(l, "rtbLicense").Text <> "" OrElse Not l.Visible)
                                                                   shown("terms") = Ctl(l, "rtbLicense").Text
                                                                   If l.Visible Then DirectCast(Ctl(l, "cmdOk"), Button).PerformClick()
                                                               End Sub)
                                          DirectCast(Ctl(f, "BTN_TermsofUse"), Button).PerformClick()
                                          DirectCast(Ctl(f, "btnBack"), Button).PerformClick()
                                      End Sub)
                    Handler(main, "btnInfo_Click")
                Finally
                    If msg IsNot Nothing Then msg.Stop()
                    main.Dispose()
                End Try
                Assert.Equal(App.GetName().Version.ToString(), shown("TXT_Info"))
                Assert.Equal(dir, shown("TXT_DBDir"))
                Assert.Equal(Translation.Translate("txt_DBConv"), shown("TXT_System"))
                Assert.Equal("-", shown("TextBox_CDKey"))
                Assert.Equal(1, messages.Count)
                Assert.StartsWith("-> Transponders: Hitag-2, Hitag-1, Hitag-S, EM-1, EM-2", messages(0))
                Assert.Equal("Terms of the test", shown("terms").Trim())
            End Sub)
    End Sub
End Class
