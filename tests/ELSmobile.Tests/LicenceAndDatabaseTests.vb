Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports SOLTEDOR.ELS.Mobile
Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.Objects

' The licence's DEMO refusals and the database's backup, restore and erase, through the
' program's own handlers on the soltedorComDll32 replacement.
<Collection("soltedorComDll32 database")>
Public Class LicenceAndDatabaseTests
    Private Declare Unicode Function DLL_CloseDatabase Lib "soltedorComDll32" () As Byte
    Private Declare Unicode Function PDA_PDAAUTHDONE Lib "soltedorComDll32" () As Int32
    Private Shared ReadOnly App As Assembly = GetType(Device).Assembly
    Private Shared ReadOnly ElsMobile As Type = App.GetType("SOLTEDOR.ELS.Mobile.ELS_MOBILE")

    ' Runs a handler of f as its button's click does, answering the forms it shows in turn: each step acts
    ' On the first new visible form of its type (Mono's MessageBoxForm for MsgBox, DialogForm for a file dialog);
    ' a modal form beyond the steps is closed. Returns what was shown modally: a MsgBox's text, else the
    ' form's type.
    Private Shared Function Run(ByVal f As Object, ByVal handlerName As String, ByVal ParamArray steps() As Tuple(Of String, Action(Of Form))) As String()
        Dim queue As New Queue(Of Tuple(Of String, Action(Of Form)))(steps)
        Dim before As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim shown As New List(Of String)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each o As Form In Application.OpenForms
                                   If o.Visible AndAlso o.Modal AndAlso before.Add(o) Then
                                       Dim name As String = o.GetType().Name
                                       shown.Add(If(name = "MessageBoxForm", CStr(o.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)), name))
                                       If queue.Count > 0 AndAlso queue.Peek().Item1 = name Then queue.Dequeue().Item2.Invoke(o) Else o.Close()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            f.GetType().GetMethod(handlerName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {f, EventArgs.Empty})
        Finally
            t.Stop()
        End Try
        Return shown.ToArray()
    End Function

    ' A MsgBox answered with the button of that text.
    Private Shared Function Msg(ByVal button As String) As Tuple(Of String, Action(Of Form))
        Return Tuple.Create(Of String, Action(Of Form))("MessageBoxForm",
            Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick())
    End Function

    ' A file dialog: the file name typed (or the one it offers kept), then Save/Open.
    Private Shared Function FileDialog(ByVal fileName As String) As Tuple(Of String, Action(Of Form))
        Return Tuple.Create(Of String, Action(Of Form))("DialogForm",
            Sub(f)
                If fileName IsNot Nothing Then
                    Dim q As New Queue(Of Control)({f})
                    Do While q.Count > 0
                        Dim c As Control = q.Dequeue()
                        If TypeOf c Is ComboBox AndAlso DirectCast(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = fileName
                        For Each child As Control In c.Controls : q.Enqueue(child) : Next
                    Loop
                End If
                DirectCast(f.AcceptButton, Button).PerformClick()
            End Sub)
    End Function

    ' What the database holds, as DB_Save writes it.
    Private Shared Function Stored(ByVal dir As String) As Byte()
        Assert.Equal(1, CInt(DLL_CloseDatabase()))
        Dim b As Byte() = IO.File.ReadAllBytes(dir & "ELSmobile.db")
        Assert.Equal(1, CInt(DLL_OpenDatabase(dir)))
        Return b
    End Function

    ' A registry key with its values and subkeys, as text.
    Private Shared Function RegistryText(ByVal k As RegistryKey) As String
        If k Is Nothing Then Return ""
        Dim s As New Text.StringBuilder(k.Name)
        For Each n As String In k.GetValueNames() : s.Append("|" & n & "=" & Convert.ToString(k.GetValue(n))) : Next
        For Each n As String In k.GetSubKeyNames()
            Using sub1 As RegistryKey = k.OpenSubKey(n) : s.Append(RegistryText(sub1)) : End Using
        Next
        Return s.ToString()
    End Function

    ' The licensed jobs in DEMO, set as the start sets it: each entry point shows only the
    ' program's own refusal, and neither the database nor the registry changes.
    <Fact>
    Public Sub DemoRefusesEveryLicensedJobAndChangesNothing()
        Dim dir As String = OpenNewDatabase("licencedb")
        ElsMobile.GetField("DEMO_MODE").SetValue(Nothing, PDA_PDAAUTHDONE() = 0)
        Assert.True(CBool(ElsMobile.GetField("DEMO_MODE").GetValue(Nothing)))
        Device.Create(21, &H1234, "Door", Nothing)
        SOLTEDOR.ELS.Mobile.TransponderDBConnector.Create(TransponderType.HITAG1, 100)
        Dim click As String = If(CBool(ElsMobile.GetField("SINGLECLICK").GetValue(Nothing)), "_Click", "_DoubleClick")
        Dim demo As String = "ELSmobile in DEMO-Mode without valid license number.!"
        Dim noSerial As String = Translation.Translate("obgNoSerial")
        Dim jobs = {Tuple.Create("obgconfigF", "PIC_OneButtonGo" & click, demo),
                    Tuple.Create("mainF", "PIC_PcConnection" & click, demo),
                    Tuple.Create("devicesF", "btnAddDevice_Click", demo),
                    Tuple.Create("devicesF", "btnAddRFDevice_Click", demo),
                    Tuple.Create("devicesF", "btnRFConfig_Click", demo),
                    Tuple.Create("transpondersF", "BUT_AddTransponder_Click", demo),
                    Tuple.Create("Events1F", "BtnReadInEventsNow_Click", demo),
                    Tuple.Create("systemF", "ButtonAuthentication_1_Click", demo),
                    Tuple.Create("systemF", "ButtonAuthentication_2_Click", demo),
                    Tuple.Create("systemF", "ButtonAuthentication_3_Click", noSerial),
                    Tuple.Create("systemF", "ButtonAuthentication_4_Click", noSerial)}
        Dim db As Byte() = Stored(dir)
        Dim reg As String
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey("Software") : reg = RegistryText(k) : End Using

        For Each job In jobs
            Dim f As Form = CType(Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile." & job.Item1), True), Form)
            Try
                Assert.Equal({job.Item3}, Run(f, job.Item2, Msg("OK")))
            Finally
                f.Dispose()
            End Try
        Next
        Assert.Equal(db, Stored(dir))
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey("Software") : Assert.Equal(reg, RegistryText(k)) : End Using
    End Sub

    ' On systemF: the backup offered in WorkingDir holds the database; a restore from it brings
    ' back its data at the next start; erase asks twice, does nothing on No, and after Yes, Yes the next
    ' start finds an empty database of version 83. Each asks for the restart.
    <Fact>
    Public Sub DatabaseIsBackedUpRestoredAndErased()
        Dim dir As String = OpenNewDatabase("licencedb")
        Dim kept As Transponder = SOLTEDOR.ELS.Mobile.TransponderDBConnector.Create(TransponderType.HITAG1, 11)
        Dim restart As String = Translation.Translate("txtRestart")
        Dim erasing As String = Translation.Translate("txtErasePDA"), sure As String = Translation.Translate("txtSure")
        Dim systemF = Function(handlerName As String, steps() As Tuple(Of String, Action(Of Form))) As String()
                          Dim f As Form = CType(Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.systemF"), True), Form)
                          Try
                              Dim shown As String() = Run(f, handlerName, steps)
                              Assert.Equal(f.DialogResult = DialogResult.OK, CBool(ElsMobile.GetField("Unloading").GetValue(Nothing)))
                              Return shown
                          Finally
                              ElsMobile.GetField("Unloading").SetValue(Nothing, False)
                              f.Dispose()
                          End Try
                      End Function
        Try
            Assert.Equal({"DialogForm", restart}, systemF("ButtonDatabase_1_Click", {FileDialog(Nothing), Msg("OK")}))
            Dim backup As String = IO.Directory.GetFiles(dir, "Backup_*.db").Single()
            Assert.Equal(IO.File.ReadAllBytes(dir & "ELSmobile.db"), IO.File.ReadAllBytes(backup))

            ' The next start; a transponder added then is gone after the restore.
            Assert.Equal(1, CInt(DLL_OpenDatabase(dir)))
            SOLTEDOR.ELS.Mobile.TransponderDBConnector.Create(TransponderType.HITAG1, 12)
            Assert.Equal({"DialogForm", restart}, systemF("ButtonDatabase_2_Click", {FileDialog(backup), Msg("OK")}))
            Assert.Equal(1, CInt(DLL_OpenDatabase(dir)))
            Assert.Equal(kept.ID, SOLTEDOR.ELS.Mobile.TransponderDBConnector.Find(TransponderType.HITAG1, 11).ID)
            Assert.Null(SOLTEDOR.ELS.Mobile.TransponderDBConnector.Find(TransponderType.HITAG1, 12))

            Assert.Equal({erasing, sure}, systemF("ButtonDatabase_3_Click", {Msg("Yes"), Msg("No")}))
            Assert.NotNull(SOLTEDOR.ELS.Mobile.TransponderDBConnector.Find(TransponderType.HITAG1, 11))
            Assert.Equal({erasing, sure, restart}, systemF("ButtonDatabase_3_Click", {Msg("Yes"), Msg("Yes"), Msg("OK")}))
            Assert.Equal(1, CInt(DLL_OpenDatabase(dir)))
            Assert.Equal(83, CInt(App.GetType("SOLTEDOR.ELS.Mobile.DLL_DECLARES").GetMethod("DB_GetVersion").Invoke(Nothing, Nothing)))
            Assert.Null(SOLTEDOR.ELS.Mobile.TransponderDBConnector.Find(TransponderType.HITAG1, 11))
        Finally
            For Each splash As Form In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.GetType().Name = "splashF").ToList()
                splash.Close()
            Next
        End Try
    End Sub
End Class
