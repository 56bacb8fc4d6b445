
Public Module Translation
	Public ActiveResourcenManager As Resources.ResourceManager
	
	Public Function ChangeLanguage(ByVal culture As Globalization.CultureInfo) As Boolean
		ActiveResourcenManager = GetResourceManager(culture)
		If (ActiveResourcenManager Is Nothing) Then
			ActiveResourcenManager = New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "en-GB", GetType(mainF).Assembly) 'Use default language
			Return False
		Else
			Return True
		End If
	End Function
	
	Public Function GetResourceManager(ByVal culture As Globalization.CultureInfo) As System.Resources.ResourceManager
		Dim RetValue As System.Resources.ResourceManager
		Select Case culture.Name
			Case "de-DE"
				RetValue = New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "de-DE", GetType(mainF).Assembly)
			Case "en-GB", "en-US"
				RetValue = New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "en-GB", GetType(mainF).Assembly)
			Case "fr-FR"
				RetValue = New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "fr-FR", GetType(mainF).Assembly)
			Case "nl-NL"
				RetValue =New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "nl-NL", GetType(mainF).Assembly)
			Case "es-ES"
				RetValue = New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "es-ES", GetType(mainF).Assembly)
			Case "it-IT"
				RetValue = New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "it-IT", GetType(mainF).Assembly)
			Case "pl-PL"
				RetValue = New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "pl-PL", GetType(mainF).Assembly)
				
			Case Else
				'Other cultures are not supported
				RetValue = Nothing
		End Select
		Return RetValue
	End Function
	
	Public Function Translate(ByVal text As String, ByVal language As String) As String
		Dim Manager As System.Resources.ResourceManager = GetResourceManager(New System.Globalization.CultureInfo(language))
		If Manager Is Nothing Then
			Return text
		End If
		Dim RetValue As String = Manager.GetString(text)
		If RetValue Is Nothing Then
			RetValue = text
		End If
		Return RetValue
	End Function
	
	Public Function Translate(ByVal text As String) As String
		If (ActiveResourcenManager Is Nothing) Then
			Select Case readReg("LANGUAGE")
				Case "Deutsch"
					ActiveResourcenManager = New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "de-DE", GetType(mainF).Assembly)
				Case "English"
					ActiveResourcenManager = New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "en-GB", GetType(mainF).Assembly)
				Case "Francais"
					ActiveResourcenManager = New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "fr-FR", GetType(mainF).Assembly)
				Case "Nederlands"
					ActiveResourcenManager = New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "nl-NL", GetType(mainF).Assembly)
				Case "Espanol"
					ActiveResourcenManager = New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "es-ES", GetType(mainF).Assembly)
				Case "Italiano"
					ActiveResourcenManager = New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "it-IT", GetType(mainF).Assembly)
				Case "Polska"
					ActiveResourcenManager = New System.Resources.ResourceManager("SOLTEDOR.ELS.Mobile." & "pl-PL", GetType(mainF).Assembly)
				Case Else
					ChangeLanguage(System.Threading.Thread.CurrentThread.CurrentUICulture)
			End Select
		End If
		Dim RetValue As String = ActiveResourcenManager.GetString(text)
		If RetValue Is Nothing Then
			RetValue = text
		End If
		Return RetValue
	End Function
	
	'Translates an Eventcode for Mifare devices into a more detailed event text
	Public Function TranslateEventMessageMifare(ByVal text As String) As String
		If (ActiveResourcenManager Is Nothing) Then
			ChangeLanguage(System.Threading.Thread.CurrentThread.CurrentUICulture)
		End If
		Dim RetValue As String = ActiveResourcenManager.GetString("EventMifare_" & text)
		If RetValue Is Nothing Then
			RetValue = text
		Else
			If (RetValue.StartsWith("*?!?*")) Then
				RetValue = RetValue.Substring(5)
			End If
		End If
		Return RetValue
	End Function
End Module
