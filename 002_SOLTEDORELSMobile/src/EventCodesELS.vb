'This Module translates EventCodes to Strings.

Public Module EventCodesELS
	
	''' <summary>
	''' Index 0 to 255 covers every Byte value, so GetEventText(Byte) can never go out of range.
	''' </summary>
	Private EventCodesTranslations(255) As String
	
	
	''' <summary>
	''' This must run before GetEventText(Byte) is used, or that lookup returns Nothing. It
	''' loads the resource keys ELSP_event0 to ELSP_event255 from the active language.
	''' </summary>
	Sub Preload_EventCodesTranslationStings(ByVal devType As Int32)
		Dim i As Integer
		
		For i = 0 To 255
			EventCodesTranslations(i) = Translate(String.Format("ELSP_event{0}", i))
		Next i
		
		'check if all codes translated
		For i = 0 To 255
			If Trim(EventCodesTranslations(i)) = "" Then
				Err.Raise(5) ' Invalid procedure call or argument
			End If
		Next i
		
	End Sub
	
	'============================================================================
	' Handles Codes for EventTranslation
	'============================================================================
	Function GetEventText(ByVal eventCode As Byte) As String
		Return EventCodesTranslations(eventCode)
	End Function
	
	'**************************************************************************
	'NAME: GetEventText
	'AIM: Long EventCode translation
	'PARAMETRES: EventNumber, Buffer, BSL-Device
	'RESULT: Text
	'AIM:
	'ELS-Master: 'Damit muß geprüft werden ob der Ereigniscode
	'>89H (>128) ist,da der ELS-Master Ereigniscodes <89H und >89H hat
	'Bedingte Ereigniscodes bei ELS-Master (MN, DL und MW)
	'0AH >89H (138H) Freigabe Zeitzone ist aktiv
	'7AH >89H (138H) Nicht berechtigt ausserhalb der Zeitzone
	'23.09.2002 - Ereigniscode 213: Soft-Reset wegen BSL-System eingefügt
	'23.09.2002 - Ereigniscode 214 - 218 Ereignis für RFNM eingefügt
	'23.09.2002 - Ereigniscode 219 - 222 Ereignis für RFNM eingefügt
	'23.09.2002 - Ereigniscode 192, 193 -> 176 + 193, 194 für Berechtigungsübertragung
	'           Ereigniscode 194, 195 -> 177 + 194, 195 für Datum/Uhrzeit-Übertragung
	'           Ereigniscode 196, 197 -> 178 + 196, 197 für Ereignis-Übertragung
	'           Ereigniscode 198, 199  für Verbindungsgüte og Übertragung-Verbindungsstörung
	'           Ereigniscode 200, 201  für Verbindung-Hergestellet og Ein-/Ausgangskonfiguration geändert
	'MODIFIED: 11.06.02 (Asc-Ereignisnummer <> entspricht Ereignis-Nummer Texte geändert.)
	'Form angepaßt für eine Funkverbindung am ATC-Leser (09.2005) A511
	Function GetEventText(ByVal EreignisNr As Integer, ByVal buf() As Byte, ByVal IsBslDevice As Boolean) As String
		' These texts are fixed German strings and do not follow the active language. The <xx>
		' tags in the comments are the case values in hex, for example 128 = <080> and 157 =
		' <9D>.
		Select Case EreignisNr
		 ''<039>Err - Fehlermeldung
		Case 100 : Return "Service-Info"
		Case 113 : '<071>Err - Fehler Antipassback
			Return "Fehler bei AntiPassback"
		Case 116 : '<074>Err - Freigabefehler wegen Ständig-Geschlossen-Modus
			Return "Freigabe nicht möglich <Ständig-Geschlossen-Modus>"
		Case 117 : '<075> FCT - Ständig-Offen-Modus durch Anlagenkarte gesetzt
			Return "Setzen des <Ständig-Offen-Modus> über Karte"
		Case 118 : '<076> FCT - Ständig-Offen-Modus durch Anlagenkarte zurückgesetzt
			Return "Zurücksetzen des <Ständig-Offen-Modus> über Karte"
		Case 119 : '<077> FCT - Ständig-Geschlossen-Modus durch Anlagenkarte gesetzt
			Return "Setzen des <Ständig-Geschlossen-Modus>"
		Case 120 : '<078>FCT - Ständig-Geschlossen-Modus durch Anlagenkarte zurückgeseht
			Return "Zurücksetzen des <Ständig-Geschlossen-Modus>"
		Case 121 : '<079>Err - Freischaltezeitzone durch einen spaten-Transponder eingelockt
			Return "Freischalte-Zeitzone aktiviert"
		Case 122 : '<07A>Err - Freischaltezeitzone durch einen angehaltenen-Transponder eingelockt
			Return "Freischalte-Zeitzone deaktiviert"
		Case 123 : '<07B>Err - Freigabetaster
			Return "Türöffnung durch Freigabetaster"
		Case 127 : '<07F>FCT - Online ohne Freigabefall
			Return "Online-Türöffnen-Kommando"
		Case 128 : ''080<Err>Fre - Freigabe ##
			Return "Freigabe"
		Case 129 : '<081>Err - Nicht angelegte Transponder
			Return "Nicht berechtigt (Nicht angelegt)"
		Case 130 : '<082> Err - Nicht berechtige ausserhalb der freigabezeitzone
			Return "Nicht berechtigt (Ausserhalb der Zeitzone)"
		Case 131 : '<083>Err - Nicht berechtige Ungultiger Transponder
			Return "Nicht berechtigt (Ausserhalb der Gültigkeit)"
		Case 133 : '<85><Err>FreErr - Freigabefehler wegen Ständig-Offen-Modus
			Return "Freigabe (Nicht berechtigt) <Ständig-Offen-Modus>"
		Case 137 : '<89><Fct>Fct- Set <Ständig-Offen-Modus> per Bedienmodus
			Return "Setzten <Ständig-Offen> über Onlinezugriff" 
		Case 138 : '<8A><Fct>Fct- Reset <Ständig-Offen-Modus> per Bedienmodus
			Return "Zurücksetzten <Ständig-Offen> über Onlinezugriff" 
		Case 139 : '<8B><Fct>Fct- Set <Ständig-Geschlossen-Modus> per Bedienmodus
			Return "Setzten <Ständig-Geschlossen> über Onlinezugriff" 
		Case 140 : '<8C><Fct>Fct- Reset <Ständig-Geschlossen-Modus> per Bedienmodus
			Return "Zurücksetzten <Ständig-Geschlossen> über Onlinezugriff"
		Case 141 : '<8D>Fct - Activation of time zone switch function
			' The pairs in brackets are shown to the user as part of the text, so keep them as
			' they are.
			Return "Zeitzonen->>-Funktion aktiviert (20->21, 22->23, 24->25, 26->27, 28..31->32)" 
		Case 142 : '<8E>Fct - Deactivation of time zone switch function
			Return "Zeitzonen->>-Funktion deaktiviert" 
		Case 144 : '<90> 'Fct - neue Anlagenkarte angelegt
			Return "Anlagenkarte angelegt"
		Case 145 : '<91>Fct - Programmierkarte angelegt
			Return "Programmierkarte angelegt"
		Case 146 : '<92>Fct - PDA angelegt
			Return "PDA (PC) angelegt"
		Case 147 : '<93>Fct - Transponder über Anlagenkarte angelegt
			Return "Transponder über Anlagenkarte angelegt"
		Case 148 : '<94>Fct - transponder über Programmierkarte angelegt
			Return "Transponder über Programmierkarte angelegt"
		Case 149 : '<95>Fct - Programmierkarte ellöscht
			Return "Programmierkarte gelöscht"
		Case 150 : '<96>Fct - PDA gelöscht
			Return "PDA gelöscht"
		Case 151 : '<97>Fct - Transponder über Anlagenkarte gelöscht
			Return "Transponder über Anlagenkarte gelöscht"
		Case 152 : '<98>Fct - Transponder über Programmierkarte gelöscht
			Return "Transponder über Programmierkarte gelöscht"
		Case 153 : '<99>Fct - alle Transponder über Anlagenkarte gelöscht
			Return "Alle Transponder über Anlagenkarte gelöscht"
		Case 154 : '<9A>Fct - alle Transponder über Programmierkarte gelöscht
			Return "Alle Transponder über Programmierkarte gelöscht"
		Case 155 : '<9B>Fct - RF Online Card angelegt
			Return "<RF Online Card> angelegt"
		Case 156 : '<9C>Fct - RF Online Card gelöscht
			Return "<RF Online Card> gelöscht"
		Case 157 : '<9D>Fct - Daten auf Transponder geschrieben
			' Only code 157 reads buf, so for other codes the buffer content does not matter.
			Dim Tag, Mon, Jah, Std, Min, JahrHD As Integer
			Dim Gueltig As String
			' The date is decoded from buf starting at index 7, so buf must be long enough
			' past that index. JahrHD is filled but is not part of the text.
			Convert_OEM_ACM_PRO_DateTime(buf, 7, Tag, Mon, Jah, Std, Min, JahrHD)
			' Day, month, hour and minute are padded to 2 digits and the year to 4, for
			' example "Gültig bis = 05.03.2024 08:07".
			Gueltig = "Gültig bis = " & str0(Tag, 2, False) & "." & str0(Mon, 2, False) & "." & str0(Jah, 4, False) & " " & str0(Std, 2, False) & ":" & str0(Min, 2, False)
			Return Format2("Daten auf Transponder geschrieben", Gueltig)
			
			'**** Fehlermeldungen mit Kartenleser: <A0>-<AF>
		Case 160 : '<A0><ERR>Err - Bedienfehler mit Anlagenkarte
			Return "Bedienfehler mit Anlagenkarte"
		Case 161 : '<A1><ERR>Err - Bedienfehler mit Programmierkarte
			Return "Bedienfehler mit Programmierkarte"
		Case 163 : '<A3> FCT - Ständig-Offen-Modus via Office Funktion gesetzt
			Return "Setzen des <Ständig-Offen-Modus> über Office Funktion"
		Case 164 : '<A4> FCT - Ständig-Offen-Modus via Office Funktion zurückgesetzt
			Return "Zurücksetzen des <Ständig-Offen-Modus> über Office Funktion"
			
		Case 170 : ''AA<Err>Alm - Alarm
			Return "<Alarm>"
		Case 171 : '<AB> FCT - Alarm Quittiert
			Return "Alarm quittiert"
		Case 176 : '<B0> Erreignis: Feiertag
			Return "Feiertag"
		Case 177 : '<B1>Err - Ferienbeginn
			Return "Ferienbeginn"
		Case 178 : '<B2>Err - Ferienende
			Return "Ferienende"
			
		Case 184 : '<B8>ERr - Eeprom-St<r>ung
			Return "Störung mit Eeprom"
		Case 185 : '<B9>ERr - Clock-St<r>ung
			Return "Störung mit Uhr"
		Case 186 : '<BA> STR - Datum / Uhrzeit nicht ok
			Return "Datum/Zeit nicht ok"
		Case 192 : '<C0> CMP - Offline-Berechtigungsdaten uebertragen Netzwerk
			Return "Berechtigungen über Netzwerk übertragen"
			
		' Codes 193, 195 and 197 are the PDA counterparts of the network transfers 192, 194
		' and 196.
		Case 193:
			Return "Berechtigungen über PDA übertragen"
		Case 194 : '<C2> CMP - Offline-Zeitspeicher uebetragen Netzwerk
			Return "Datum/Uhrzeit über Netzwerk übertragen"
			
		Case 195:
			Return "Datum/Uhrzeit über PDA übertragen"
		Case 196:
			Return "Ereignisse über Netzwerk übertragen"
			
		Case 197:
			Return "Ereignisse über PDA übertragen"
		Case 198:
			Return "Verbindungsgüte(Funkstrecke)"
			
		Case 199:
			' IsBslDevice only changes the device name in codes 199 to 201. All other texts
			' ignore it.
			If IsBslDevice Then
				Return "Verbindungfehler FNM <-> Guardian"
			Else
				Return "Verbindungfehler FNM <-> Protector"
			End If
		Case 200:
			If IsBslDevice Then
				Return "Verbindung FNM <-> Guardian hergestellt"
			Else
				Return "Verbindung FNM <-> Protector hergestellt"
			End If
		Case 201:
			If IsBslDevice Then
				Return "Ein-/Ausgangskonfiguration FNM/Guardian geändert"
			Else
				Return "Ein-/Ausgangskonfiguration FNM/Protector geändert"
			End If
		Case 202:
			Return "Wartung Protector EE fällig"
		Case 203:
			Return "Wartung Protector EE durchgeführt"
			
		Case 206 : '<CE> ERr - Lesefehler bei Obertragung.
			Return "Lese-/Authent.-Fehler Transponder"
		Case 208 : '<D0>ErS - Neu- Start
			Return "Neustart"
		Case 209 : '<D1> ERr - Wilde Sprunge erkannt
			Return "Wild Jump"
		Case 210 : '<D2>Str - Eeprom neu log.#
			Return "Eeprom neu initialisiert"
		Case 213 : '<D5>ErS - Soft- Start
			Return "Soft-Reset"
		Case 214 : '<Info><RFNM> Tür durch PIR oder HZK geöffnet
			Return "Tür geöffnet! <RFNM>"
		Case 215 : '<Info><RFNM> Tür geschlossen
			Return "Tür geschlossen <RFNM>"
		Case 216 : '<Info><RFNM> Tür geschlossen + Alarm quittiert
			Return "Tür geschlossen + Alarm-Quittierung <RFNM>"
		Case 217 : '<Info><RFNM> Alarm quittiert <RFNM>
			Return "Alarm-Quittierung (Ausgang) <RFNM>"
		Case 218 : '<Info><RFNM> Sabutage Alarm 
			Return "Sabotage-Alarm <RFNM>"
		Case 219 : '<Info><RFNM> Türoffenzeit überschritten
			Return "Türoffenzeit überschritten <RFNM>"
		Case 220 : '<Info><RFNM> Batteriewechsel durchgeführt
			Return "Batteriewechsel durchgeführt"
		Case 221 : '<Info><RFNM> Batteriewarnstufe 1
			Return "Batteriewarnstufe 1"
		Case 222 : '<Info><RFNM> Batteriewarnstufe 2
			Return "Batteriewarnstufe 2"
		Case 223 : '<Info><RFNM> Batteriewarnstufe 3
			Return "Batteriewarnstufe 3"
		Case 224 : '<Info> Zutritt verweigert, Blacklist-Transponder
			Return "Nicht berechtigt (Blacklist-Transponder)"
		Case 225 : '<Info> Zutritt verweigert, nur einseitig berechtigt
			Return "Nicht berechtigt (Nur einseitig berechtigt)"
		Case 226 : '<Info> Einkuppelzeit geändert
			Return "Einkuppelzeit geändert"
		Case 227 : '<Info> Signalisierung aktiviert
			Return "Signalisierung aktiviert"
		Case 228 : '<Info> Signalisierung deaktiviert
			Return "Signalisierung deaktiviert"
		Case 229 : '<Info> Außenanlage 9345-1 Kommunikationsfehler
			Return "Sicherheitsschaltung: Keine Verbindung"
		Case 230 : '<Info> Freischaltezeitzone geändert
			Return "Freischaltezeitzone geändert"
		Case 231 : '<Info> Objekt-Kennung geändert
			Return "Objekt-Kennung geändert"
		Case 232 : '<Info> Bereich-ID geändert
			Return "Bereich-ID geändert"
		Case 233 : '<Info> Geräte-ID geändert
			Return "Geräte-ID geändert"
		Case 234 : '<Info> Objekt-Kennung 2 geändert
			Return "Objekt-Kennung-2 geändert"
		Case 235 : '<Info> Login Event
			Return "Login (PC/PDA)"
		Case 236 : '<Info> Datenbank Modus geändert
			Return "Datenbank-Modus geändert"
		Case 237 : '<Info> Neue Zeitzonen programmiert
			Return "Zeitzonen, Feiertage, Ferien programmiert"
		Case 238 : '<Info> Blacklist is Full
			Return "Speicherüberlauf (Blacklist). Neueintrag nicht möglich.!"
		' Unlisted codes get a placeholder instead of an empty string, so callers always
		' receive text.
		Case Else : ' Hinzugefügtes Konstrukt für alle nicht aufgelisteten Ereigniscodes
			Return "<Unbekanntes Ereignis>"
		End Select
	End Function
	
End Module
