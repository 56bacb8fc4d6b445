Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32

' What the tests of 002's forms share: a new database as the program's start opens it, the program's
' registry key kept, and the reflection and dialog steps that drive its Friend forms.
Friend Module ProgramForms
    Friend Declare Unicode Function DLL_OpenDatabase Lib "soltedorComDll32" (ByRef pathToDB As String) As Byte
    Private Const Members As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance
    Private Const KeyPath As String = "Software\SOLTEDOR Sicherheitstechnik\ELSmobile"

    ' A new database in a new folder named name and a unique suffix, with WorkingDir and AppTitle as the
    ' start sets them. Returns the folder.
    Function OpenNewDatabase(ByVal name As String) As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), name & Guid.NewGuid().ToString("N")) & "/"
        IO.Directory.CreateDirectory(dir)
        Dim globals As Type = GetType(SOLTEDOR.ELS.Mobile.Objects.Device).Assembly.GetType("SOLTEDOR.ELS.Mobile.ELS_MOBILE")
        globals.GetField("WorkingDir").SetValue(Nothing, dir)
        globals.GetField("AppTitle").SetValue(Nothing, "ELSmobile")
        Assert.Equal(1, CInt(DLL_OpenDatabase(dir)))
        Return dir
    End Function

    ' The control of f named name, late bound.
    Function Ctl(ByVal f As Form, ByVal name As String) As Object
        Return f.Controls.Find(name, True)(0)
    End Function

    ' A click as the user's (on Mono, setting Checked doesn't raise CheckStateChanged, which a click does).
    Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Members).Invoke(c, {EventArgs.Empty})
    End Sub

    ' A Friend control or component of a form (late binding sees only Public ones).
    Function Member(ByVal f As Object, ByVal name As String) As Object
        Return f.GetType().GetProperty(name, Members).GetValue(f)
    End Function

    ' Runs the handler name of f as its event does: sender f unless given, e EventArgs.Empty unless given.
    Sub Handler(ByVal f As Object, ByVal name As String, Optional ByVal e As EventArgs = Nothing, Optional ByVal sender As Object = Nothing)
        f.GetType().GetMethod(name, Members).Invoke(f, New Object() {If(sender, f), If(e, EventArgs.Empty)})
    End Sub

    ' Acts on the form named typeName once it is shown modally (and ready, when given); the timer is
    ' returned so that a test can stop it when the form may not come.
    Function OnDialog(ByVal typeName As String, ByVal act As Action(Of Form), Optional ByVal ready As Func(Of Form, Boolean) = Nothing) As Timer
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.GetType().Name = typeName AndAlso f.Visible AndAlso (ready Is Nothing OrElse ready(f)) Then t.Stop() : act(f) : Exit For
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ' Runs body on an empty program registry key and puts the key back as it was.
    Sub KeepingRegistry(ByVal body As Action)
        Dim saved As New Dictionary(Of String, Object)
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(KeyPath)
            If k IsNot Nothing Then
                For Each n As String In k.GetValueNames() : saved(n) = k.GetValue(n) : Next
            End If
        End Using
        Registry.CurrentUser.DeleteSubKeyTree(KeyPath, False)
        Try
            body()
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(KeyPath, False)
            If saved.Count > 0 Then
                Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(KeyPath)
                    For Each p In saved : k.SetValue(p.Key, p.Value) : Next
                End Using
            End If
        End Try
    End Sub
End Module
