Imports System.Reflection
Imports System.Windows.Forms
Imports SOLTEDOR.ELS.Mobile
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Enums

' What the program's start rests on: the registry key of the first start and the language
' choice, Translate's lookup and fall-back, and the database migrations run at start.
<Collection("soltedorComDll32 database")>
Public Class StartTests
    Private Shared ReadOnly App As Assembly = GetType(Translation).Assembly

    Private Shared Function Run(ByVal moduleName As String, ByVal name As String, ParamArray args() As Object) As Object
        Return App.GetType("SOLTEDOR.ELS.Mobile." & moduleName).GetMethod(name).Invoke(Nothing, args)
    End Function

    ' The first start as mainF_Load runs it: no LANGUAGE, the key created, the language dialog answered
    ' with German; the next Translate then reads German.
    <Fact>
    Public Sub FirstStart_KeyIsCreatedAndTheChosenLanguageIsKept()
        KeepingRegistry(
            Sub()
                Try
                    Assert.Equal("", Run("FUNCTIONS1", "readReg", "LANGUAGE"))
                    Assert.False(CBool(Run("FUNCTIONS1", "addReg", "LANGUAGE", "Deutsch")))
                    Assert.True(CBool(Run("REGISTRY1", "CreateNewUserKey", "Software", "SOLTEDOR Sicherheitstechnik")))
                    Assert.True(CBool(Run("REGISTRY1", "CreateNewUserKey", "Software\SOLTEDOR Sicherheitstechnik", "ELSmobile")))
                    Using f As Form = CType(Activator.CreateInstance(App.GetType("SOLTEDOR.ELS.Mobile.languageF"), True), Form)
                        Click(Ctl(f, "LAB_German"))
                        Assert.Equal(DialogResult.OK, f.DialogResult)
                    End Using
                    Assert.Equal("Deutsch", Run("FUNCTIONS1", "readReg", "LANGUAGE"))
                    Assert.Equal("GR", App.GetType("SOLTEDOR.ELS.Mobile.ELS_MOBILE").GetField("LANGUAGE").GetValue(Nothing))
                    Translation.ActiveResourcenManager = Nothing
                    Assert.Equal("Programm beenden?", Translation.Translate("txtQuit"))
                Finally
                    Translation.ActiveResourcenManager = Nothing
                End Try
            End Sub)
    End Sub

    ' A known key gives its text in the language asked for; a sentence, an unknown event number and an
    ' unsupported culture fall back to the text itself; every ELS event gets a non-empty text.
    <Fact>
    Public Sub Translate_LooksUpKeysAndFallsBackToTheText()
        Assert.Equal("Quitter le programme ?", Translation.Translate("txtQuit", "fr-FR"))
        Assert.Equal("Zakończ", Translation.Translate("txtExit", "pl-PL"))
        Assert.Equal("No master card selected!", Translation.Translate("No master card selected!", "de-DE"))
        Assert.Equal("txtQuit", Translation.Translate("txtQuit", "ja-JP"))
        Try
            Assert.True(Translation.ChangeLanguage(New Globalization.CultureInfo("de-DE")))
            Assert.Equal("Unbekanntes Ereignis", Translation.TranslateEventMessageMifare("256"))
            Assert.Equal("5", Translation.TranslateEventMessageMifare("5"))
            EventCodesELS.Preload_EventCodesTranslationStings(0)
            Assert.Equal("Signalisierung aktiviert", EventCodesELS.GetEventText(CByte(227)))
            Assert.Equal("ELSP_event5", EventCodesELS.GetEventText(CByte(5)))
            Assert.False(Translation.ChangeLanguage(New Globalization.CultureInfo("ja-JP")))
            Assert.Equal("Quit the program?", Translation.Translate("txtQuit"))
        Finally
            Translation.ActiveResourcenManager = Nothing
        End Try
    End Sub

    ' A database of version 83 goes through every migration of the start: a valid temporary master card
    ' ends in multi slot 0; an invalid one is replaced by the lost-card placeholder, which is not copied.
    <Theory>
    <InlineData(1, "12345678")>
    <InlineData(5, Nothing)>
    Public Sub Migrations_From83_ReachVersion86(ByVal cardVersion As Byte, ByVal expectedSlot0 As String)
        OpenNewDatabase("starttests")
        DB_SetVersion(83)
        Dim card As New MasterCard With {.TransponderType = TransponderType.HITAG1, .TransponderUID = "12345678",
            .SpezialTransponderType = SpezialTransponderTypeMifare.MasterCard, .Version = cardVersion, .Valid = True}
        Assert.True(TempMasterCardDBConnector.Save(card))

        Dim v As Integer = DB_GetVersion()
        If v = 83 Then v = DatabaseMigration.UpdateFrom53To54(True)
        If v = 84 Then v = DatabaseMigration.UpdateFrom54To55(True)
        If v = 85 Then v = DatabaseMigration.UpdateFrom55To56(True)

        Assert.Equal(86, DB_GetVersion())
        Dim slot0 As MasterCard = MultiMasterCardDBConnector.Load(0)
        Assert.Equal(expectedSlot0, If(slot0 Is Nothing OrElse slot0.TransponderType = TransponderType.NONE, Nothing, slot0.TransponderUID))
    End Sub

    Private Shared Function DB_GetVersion() As Integer
        Return CInt(App.GetType("SOLTEDOR.ELS.Mobile.DLL_DECLARES").GetMethod("DB_GetVersion").Invoke(Nothing, Nothing))
    End Function

    Private Shared Sub DB_SetVersion(ByVal v As Integer)
        App.GetType("SOLTEDOR.ELS.Mobile.DLL_DECLARES").GetMethod("DB_SetVersion").Invoke(Nothing, {v})
    End Sub
End Class
