Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports SOLTEDOR.ELS.Mobile

' Setup, One-Button-Go options and the password through configF, obgconfigF and userF on the
' soltedorComDll32 replacement: what the forms store, and what they show when opened again.
<Collection("soltedorComDll32 database")>
Public Class SetupJobsTests
    Private Shared ReadOnly App As Assembly = GetType(Translation).Assembly
    Private Shared ReadOnly Globals As Type = App.GetType("SOLTEDOR.ELS.Mobile.ELS_MOBILE")
    Private Const KeyPath As String = "Software\SOLTEDOR Sicherheitstechnik\ELSmobile"

    ' The form named, shown as the program shows it (Load and Shown have run).
    Private Shared Function Open(ByVal name As String) As Form
        Dim f As Form = CType(Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile." & name), True), Form)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' Runs act, answering the dialogs it shows in turn: each step gets the next newly shown form of its type
    ' (MessageBoxForm for MsgBox); all of them must have been shown.
    Private Shared Sub Answering(ByVal act As Action, ParamArray steps() As (Type As String, Act As Action(Of Form)))
        Dim handled As New List(Of Form)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.GetType().Name = steps(handled.Count).Type AndAlso f.Visible AndAlso Not handled.Contains(f) Then
                                       handled.Add(f)
                                       If handled.Count = steps.Length Then t.Stop()
                                       steps(handled.Count - 1).Act(f)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            act()
        Finally
            t.Stop()
        End Try
        Assert.Equal(steps.Length, handled.Count)
    End Sub

    ' A MsgBox: its text is added to said and its button pressed.
    Private Shared Function Ok(ByVal said As List(Of String)) As (String, Action(Of Form))
        Return ("MessageBoxForm", Sub(f)
                                      said.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                      f.Controls.OfType(Of Button)().First().PerformClick()
                                  End Sub)
    End Function

    Private Shared Function Typed(ByVal password As String) As (String, Action(Of Form))
        Return ("frm_Password", Sub(f)
                                    Ctl(f, "TXT_Password").Text = password
                                    Ctl(f, "BUT_OK").PerformClick()
                                End Sub)
    End Function

    Private Shared Function Stored(ByVal password As String) As Boolean
        Dim pw As String = password & New String(ChrW(0), 8)
        Return CInt(App.GetType("SOLTEDOR.ELS.Mobile.DLL_DECLARES").GetMethod("DB_CheckPassword").Invoke(Nothing, {pw})) > 0
    End Function

    Private Shared Function ProgParam(ByVal p As Byte) As Integer
        Return CInt(App.GetType("SOLTEDOR.ELS.Mobile.DLL_DECLARES").GetMethod("DB_GetProgParam").Invoke(Nothing, {p}))
    End Function

    ' the steps ticked and unticked in Setup are stored as the defaults obgconfigF opens with, its
    ' boxes free while no password is set; a box changed in obgconfigF counts for this session only.
    <Fact>
    Public Sub OneButtonGoOffersTheStepsTickedInSetup()
        OpenNewDatabase("setupjobs")
        Dim setupNames() As String = {"chkDateTime", "CHK_Timezones", "CHK_Holidays", "CHK_Vacations", "CHK_Events", "CHK_Sps", "CHK_Transponders"}
        Dim obgNames() As String = {"chkTimeDate", "chkTimezones", "CHK_Holidays", "CHK_Vacations", "CHK_Events", "CHK_Sps", "CHK_Transponders"}
        Dim ticked() As Boolean = {True, False, True, False, False, True, True}
        Dim f As Form = Open("configF")
        Try
            For i As Integer = 0 To 6
                Assert.True(DirectCast(Ctl(f, setupNames(i)), CheckBox).Checked)
                If Not ticked(i) Then Click(Ctl(f, setupNames(i)))
            Next
        Finally
            f.Dispose()
        End Try

        f = Open("obgconfigF")
        Try
            For i As Integer = 0 To 6
                Dim box As CheckBox = Ctl(f, obgNames(i))
                Assert.Equal(ticked(i), box.Checked)
                Assert.True(box.Enabled)
            Next
            Click(Ctl(f, "CHK_Events"))
            Assert.True(CBool(Globals.GetField("READ_EVENTS").GetValue(Nothing)))
            Assert.Equal(0, ProgParam(6))
        Finally
            f.Dispose()
        End Try
        f = Open("obgconfigF")
        Try
            Assert.False(DirectCast(Ctl(f, "CHK_Events"), CheckBox).Checked)
        Finally
            f.Dispose()
        End Try
    End Sub

    ' the password typed twice in userF is stored; typed differently it is refused with the program's
    ' message and none is stored; "no password" removes it. userF opens on the option stored.
    <Fact>
    Public Sub PasswordIsSetRefusedOnMismatchAndRemoved()
        OpenNewDatabase("setupjobs")
        Dim passwordOK As FieldInfo = Globals.GetField("PasswordOK")
        Dim wasOK As Object = passwordOK.GetValue(Nothing)
        Dim said As New List(Of String)
        Dim f As Form = Open("userF")
        Try
            Dim withPassword As RadioButton = Ctl(f, "RB_PassOpt2"), noPassword As RadioButton = Ctl(f, "RB_PassOpt3")
            Assert.True(noPassword.Checked)

            Answering(AddressOf withPassword.PerformClick, Typed("geheim"), Typed("anders"), Ok(said))
            Assert.Equal({Translation.Translate("txtPEsNotMatch")}, said)
            Assert.True(noPassword.Checked)
            Assert.False(Stored("geheim"))
            Assert.True(Stored(""))

            Answering(AddressOf withPassword.PerformClick, Typed("geheim"), Typed("geheim"))
            Assert.True(Stored("geheim"))
            Assert.False(Stored(""))
            Using again As Form = Open("userF")
                Assert.True(DirectCast(Ctl(again, "RB_PassOpt2"), RadioButton).Checked)
            End Using

            said.Clear()
            Answering(AddressOf noPassword.PerformClick, Ok(said))
            Assert.Equal({Translation.Translate("txtPWdeleted")}, said)
            Assert.True(Stored(""))
            Assert.False(Stored("geheim"))
        Finally
            f.Dispose()
            passwordOK.SetValue(Nothing, wasOK)
        End Try
    End Sub

    ' language, depassivation programmes, sound, single click, IR port, PC link and the
    ' serial reader's port and address are stored and shown again when Setup opens; a reader address not of
    ' the form TT.SSSSSSSS is refused (red) and the stored one kept.
    <Fact>
    Public Sub SetupShowsAgainWhatItStored()
        OpenNewDatabase("setupjobs")
        Dim names() As String = {"LANGUAGE", "Unloading", "SOUND", "SINGLECLICK"}
        Dim was() As Object = names.Select(Function(n) Globals.GetField(n).GetValue(Nothing)).ToArray()
        ' As at a start without the USB desk reader (an earlier test may have found the stand-in's).
        Dim hidReader As FieldInfo = GetType(HIDCardReader).GetField("hidELSCardReader", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim hidWas As Object = hidReader.GetValue(Nothing)
        hidReader.SetValue(Nothing, Nothing)
        KeepingRegistry(
            Sub()
                Registry.CurrentUser.CreateSubKey(KeyPath).SetValue("LANGUAGE", "Deutsch")
                Dim reg = Function(n As String) CStr(Registry.CurrentUser.OpenSubKey(KeyPath).GetValue(n))
                Dim said As New List(Of String)
                Try
                    Using f As Form = Open("configF")
                        Assert.Equal("Deutsch", Ctl(f, "BUT_SelLanguage").Text)
                        Click(Ctl(f, "chkSound"))
                        Click(Ctl(f, "chkSingleClick"))
                        Ctl(f, "CMB_IrActisysPort").SelectedIndex = 4
                        Ctl(f, "CMB_IrPcPort").SelectedIndex = 1
                        Ctl(f, "TXT_IrPcPortAddress").Text = "127.0.0.1"
                        Ctl(f, "CMB_TLPort").SelectedIndex = 2
                        Dim address As TextBox = Ctl(f, "TXT_TLPortAddress")
                        address.Text = "0A.0000FF12"
                        Assert.Equal(Drawing.Color.LightYellow, address.BackColor)
                        For Each wrong As String In {"0A-0000FF13", "0A.0000FG13"}
                            address.Text = wrong
                            Assert.Equal(Drawing.Color.Red, address.BackColor)
                        Next
                        Assert.Equal({"TRUE", "TRUE", "COM5:", "NET (TCP/IP)", "127.0.0.1", "COM3:", "0A.0000FF12"},
                                     {reg("SOUND"), reg("SINGLECLICK"), reg("ACTISYS_COMPORT"), reg("PC_COMPORT"), reg("PC_COMPORTADDR"), reg("TLPORT"), reg("TLPORTADDR")})
                        Dim reader As CardReader = Globals.GetField("ActiveCardReader").GetValue(Nothing)
                        Assert.Equal(&HFF12, reader.SerialNumber)

                        ' Programmes #1-#4: hour 5+n, weekday n, events on odd, signalling on even ones.
                        Answering(Sub() Ctl(f, "BUT_EditDepassivation").PerformClick(),
                                  ("BatteryDepassivF", Sub(d)
                                                           For n As Integer = 1 To 4
                                                               Ctl(d, "cbHour" & n).SelectedIndex = 4 + n
                                                               Ctl(d, "cbWeekday" & n).SelectedIndex = n
                                                               Click(Ctl(d, If(n Mod 2 = 1, "chkServiceEvents", "chkSignaling") & n))
                                                           Next
                                                           Ctl(d, "btnSave").PerformClick()
                                                       End Sub))
                    End Using

                    Using f As Form = Open("configF")
                        Assert.True(Ctl(f, "chkSound").Checked)
                        Assert.True(Ctl(f, "chkSingleClick").Checked)
                        Assert.Equal(4, Ctl(f, "CMB_IrActisysPort").SelectedIndex)
                        Assert.Equal(1, Ctl(f, "CMB_IrPcPort").SelectedIndex)
                        Assert.Equal("127.0.0.1", Ctl(f, "TXT_IrPcPortAddress").Text)
                        Assert.Equal(2, Ctl(f, "CMB_TLPort").SelectedIndex)
                        Assert.Equal("0A.0000FF12", Ctl(f, "TXT_TLPortAddress").Text)

                        Dim shown As New List(Of Object)
                        Answering(Sub() Ctl(f, "BUT_EditDepassivation").PerformClick(),
                                  ("BatteryDepassivF", Sub(d)
                                                           For n As Integer = 1 To 4
                                                               shown.AddRange({Ctl(d, "cbHour" & n).Text, Ctl(d, "cbWeekday" & n).SelectedIndex,
                                                                               Ctl(d, "chkServiceEvents" & n).Checked, Ctl(d, "chkSignaling" & n).Checked})
                                                           Next
                                                           Ctl(d, "btnBack").PerformClick()
                                                       End Sub))
                        Assert.Equal(New Object() {"06", 1, True, False, "07", 2, False, True, "08", 3, True, False, "09", 4, False, True}, shown.ToArray())

                        ' Last: a language change asks for a restart and saves (closes) the database.
                        Answering(Sub() Ctl(f, "BUT_SelLanguage").PerformClick(), ("languageF", Sub(d) Click(Ctl(d, "LAB_English"))), Ok(said))
                        Assert.Equal({Translation.Translate("txtRestart")}, said)
                        Assert.Equal(DialogResult.OK, f.DialogResult)
                    End Using
                    Using f As Form = Open("configF")
                        Assert.Equal("English", Ctl(f, "BUT_SelLanguage").Text)
                    End Using
                Finally
                    hidReader.SetValue(Nothing, hidWas)
                    For i As Integer = 0 To names.Length - 1 : Globals.GetField(names(i)).SetValue(Nothing, was(i)) : Next
                    Translation.ActiveResourcenManager = Nothing
                End Try
            End Sub)
    End Sub
End Class
