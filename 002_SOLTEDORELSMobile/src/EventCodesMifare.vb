' Turns one raw event record, given as a byte array, together with a two-character device type
' into a translated display text and an event number. GetEventText drives the work: it calls
' GetEventExtendedText, which reads the event code from byte 0, splits byte 1 into a 3-bit TaxCode
' and a 5-bit srvc value, and picks an event number and a detail text for each code. That function
' hands the number back through a ByRef argument, and GetEventText then translates the number and
' appends the detail in parentheses. Bytes 6 to 13 supply the hex code and timestamp text that a
' few events show. StringMaxChars and Build_GU shape the debug output and one date.
Imports SOLTEDOR.ELS.Mobile.ELS_CONSTS_FCTS
Imports SOLTEDOR.ELS.Mobile.FUNCTIONS1
Imports SOLTEDOR.ELS.Mobile.ELS_MOBILE
Imports SOLTEDOR
Imports SOLTEDOR.ELS.Mobile.Translation
Imports SOLTEDOR.ELS.Mobile.USINGX
''' <summary>
''' Members of a Module are shared and need no instance, and the only module-level data are the
''' constants below, so one call cannot affect the next.
''' </summary>
Public Module EventCodesMifare
    Private Const EVENT_SYSTEM As Integer = &H0%
    Private Const EVENT_ACCESS As Integer = &H1%
    Private Const EVENT_DENIED As Integer = &H2%
    Private Const EVENT_ALARM As Integer = &H3%
    Private Const EVENT_OTHER As Integer = &H4%

    '------------------------------------------------------------------------------
    Private Const TYP_TLS_ACM_24 As String = "24"
    ''' <summary>
    ''' These two-character device types are matched exactly, and only when DeviceTyp2 does not
    ''' start with 5, 6 or 7; every one of them sets hasModulIndex.
    ''' </summary>
    Private Const TYP_STG_ACM_25 As String = "25"
    Private Const TYP_STG_ACM_26 As String = "26"
    Private Const TYP_STG_ACM_2D As String = "2D"
    Private Const TYP_STG_ACM_2E As String = "2E"
    ''' <summary>
    ''' "2F" is the only device type for which event &amp;H5F is decoded rather than returned as raw
    ''' code text.
    ''' </summary>
    Private Const TYP_STG_ACM_2F As String = "2F" 'G30
    ''' <summary>
    ''' Unlike the other listed types, "48" joins the isTls family instead of isStg.
    ''' </summary>
    Private Const TYP_ZYL_PRO_48 As String = "48" 'MFBAPP
    '------------------------------------------------------------------------------

    Private Const dp_2l As String = ": "
    ''' <summary>
    ''' These are the separators used when texts are joined: dp_2l ends a prefix before its detail,
    ''' plus_3 links two criteria, and pf_3r and pf_4r mark a target, the latter with a leading
    ''' space.
    ''' </summary>
    Private Const plus_3 As String = " + "
    Private Const pf_3r As String = "-> "
    Private Const char_x As String = "x"
    Private Const pf_4r As String = " -> "
    ''' <summary>
    ''' RFNM is always concatenated or passed to Format2 as it is and never goes through
    ''' TranslateEventMessageMifare.
    ''' </summary>
    Private Const RFNM As String = "RFNM"
    Private Const sl_1 As String = "/"

    ''' <summary>
    ''' Builds the final text in two steps. GetEventExtendedText must run first because it is the
    ''' only place that fills EreignisNrELS, and that number then becomes the decimal lookup key for
    ''' TranslateEventMessageMifare. For example, b1 = &amp;H01 and b2 = &amp;H20 give number 96 and
    ''' TaxCode 1, so the result is the translation of "96" followed by the translated open text in
    ''' parentheses.
    ''' </summary>
    Public Function GetEventText(buf() As Byte,
                                 DeviceTyp2 As String
                                 ) As String

        Dim text As String = "" ' in Sprache
        Dim EreignisNrELS As Integer

        ' For every event the decoder reads indices 0, 1 and 6 through 13 of buf, so the array
        ' must hold at least 14 bytes; event &H9D also reads index 14.
        Dim extendedText As String = GetEventExtendedText(buf, DeviceTyp2, EreignisNrELS)

        Dim b1 As Byte = buf(0)
        Dim b2 As Byte = buf(1)

        ' String.Format with "{0}" turns the integer into plain decimal text, so number 189 is
        ' looked up under the key "189".
        text = Translation.TranslateEventMessageMifare(String.Format("{0}", EreignisNrELS))

        ' Several branches leave the detail empty, and in that case the bare translated text is
        ' returned without empty parentheses.
        If extendedText.Length > 0 Then
            GetEventText = String.Format("{0}({1})", text, extendedText)
        Else
            GetEventText = text
        End If

    End Function

    ''' <summary>
    ''' Decodes the record into a detail string and, through the ByRef EreignisNrELS, an event
    ''' number. The device type is classified first because a few branches depend on it. Byte 1 is
    ''' then split and hex text is prepared from bytes 6 to 13, after which one large Select on byte
    ''' 0 picks the number and the text. Most branches share one shape: a fixed number, a Select on
    ''' TaxCode for the known values, and the "&lt;Undef. info value: #.#&gt;" template for the
    ''' rest.
    ''' </summary>
    Public Function GetEventExtendedText(buf() As Byte,
                                         DeviceTyp2 As String,
                                         ByRef EreignisNrELS As Integer
                                         ) As String

        ' hasModulIndex is set only inside the exact-match Select below, so it stays False for
        ' every type whose first character is 5, 6 or 7; only the &H95 branch reads it.
        Dim hasModulIndex As Boolean
        Dim eventType As String = ""   ' in Sprache
        Dim eventTypeExt As String  ' in Sprache
        Dim srvc As Integer
        Dim DeviceTypeX As String
        Dim TaxCode As Integer
        Dim runIdx As Integer
        '
        Dim isTls As Boolean = (Mid(DeviceTyp2, 1, 1) = "5")
        ' The first character of DeviceTyp2 selects the family. Mid returns an empty string when
        ' the type is empty, so none of the three flags is set in that case.
        Dim isStg As Boolean = (Mid(DeviceTyp2, 1, 1) = "6")
        Dim isZyl As Boolean = (Mid(DeviceTyp2, 1, 1) = "7")
        '
        If Not (isTls Or isStg Or isZyl) Then
            ' Reached only when the first character matched none of the three families, for
            ' example with type "25", which starts with "2". An exact match then sets one family
            ' flag and hasModulIndex, while any other type leaves every flag False and is treated
            ' below as a generic device.
            Select Case DeviceTyp2
                ' Steuerungen
                Case TYP_TLS_ACM_24, TYP_STG_ACM_25, TYP_STG_ACM_26,
                TYP_STG_ACM_2D, TYP_STG_ACM_2E, TYP_STG_ACM_2F
                    hasModulIndex = True
                    isStg = True
                Case TYP_ZYL_PRO_48
                    hasModulIndex = True
                    ' Because "48" is grouped with isTls, it gets the "Pro/Protector" label and
                    ' the 206 number in the RF branches further down.
                    isTls = True
            End Select
        End If

        ' At most one flag can be True here: the first-character tests exclude each other, and the
        ' exact-match Select sets a single flag. DeviceTypeX is read only by the link-status texts
        ' of event &HC7.
        If isZyl Then
            DeviceTypeX = "Guardian"
        ElseIf isTls Then
            DeviceTypeX = "Pro/Protector"
        ElseIf isStg Then
            DeviceTypeX = "AccessManager"
        Else
            DeviceTypeX = "Device"
        End If

        Dim b1 As Integer = buf(0)
        Dim b2 As Integer = buf(1)

        ' Byte 1 holds two fields: the low five bits become srvc (0 to 31) and the high three bits
        ' become TaxCode. For b2 = &HA5 (165), srvc = 165 And 31 = 5 and TaxCode = 165 \ 32 = 5.
        ' Only the &HDB branch reads srvc.
        srvc = b2 And &H1F
        ' Integer division by 32 drops the low five bits, so a byte gives a TaxCode from 0 to 7
        ' only; every inner Select below therefore sees no other value.
        TaxCode = b2 \ &H20

        '##### Event-Nr. und dazugehörige Texte ermitteln

        EreignisNrELS = 256
        ' EreignisNrELS was set to 256 just above. A caller sees that value whenever a branch
        ' leaves it unassigned, such as an unlisted b1 or TaxCode 4 to 7
        ' under &HC2.
        eventType = ""

        ' code is the hex0 text of byte 6. The &H64 branch compares it with two-character strings
        ' such as "01" and "81", and &H95 and &H96 join it with the timestamp text.
        Dim code As String = hex0(buf(6), 2)
        Dim timeStamp As String = ""
        ' The loop joins the hex text of bytes 7 to 13, seven bytes of two characters each, which
        ' makes timeStamp 14 characters long. Mid(timeStamp, 1, 8) further down therefore covers
        ' bytes 7 to 10, and Mid(timeStamp, 1, 2) covers byte 7 alone.
        For runIdx = 7 To 13
            timeStamp += hex0(buf(runIdx), 2)
        Next runIdx


        ' Each Case handles one event code from byte 0, and a code that is not listed reaches the
        ' final Case Else, which shows the raw code and TaxCode.
        Select Case b1
            ' Events &H01 to &H04 share one scheme: TaxCode 0 gives the closed text, 1 gives the
            ' open text, and 2 to 7 give the undefined-value text. Only the event number differs,
            ' running from 96 to 99.
            Case &H1%   'Access: Tuer
                EreignisNrELS = 96
                Select Case TaxCode
                    Case 0
                        ' TranslateEventMessageMifare receives the German text itself as its
                        ' lookup key, so changing a literal here changes which translation entry
                        ' is found.
                        eventType = Translation.TranslateEventMessageMifare("Geschlossen")
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("Offen")
                    Case Else
                        ' The undefined-value template has two # places. It goes to using2I
                        ' together with b1 and TaxCode, and the same fallback recurs in most
                        ' branches below.
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            Case &H2%   'Access: Klinke
                EreignisNrELS = 97
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("Geschlossen")
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("Offen")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            Case &H3%   'Access: Bolzen
                EreignisNrELS = 98
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("Geschlossen")
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("Offen")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            Case &H4%
                EreignisNrELS = 99
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("Geschlossen")
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("Offen")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            ' Events &H21 to &H24 mirror the block above, using the reset and set texts for
            ' TaxCode 0 and 1 and the numbers 100 to 103.
            Case &H21%   'Sabotage / Alarm: Tuer
                EreignisNrELS = 100
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("Zurückgesetzt")
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("Gesetzt")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            Case &H22%   'Sabotage / Alarm: Klinke
                EreignisNrELS = 101
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("Zurückgesetzt")
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("Gesetzt")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            Case &H23%
                EreignisNrELS = 102
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("Zurückgesetzt")
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("Gesetzt")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            Case &H24%
                EreignisNrELS = 103
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("Zurückgesetzt")
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("Gesetzt")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            ' For any device type other than "2F", event &H5F returns at once with the raw "0x"
            ' text and number 256, so it skips the final assignment at the end of the function.
            Case &H5F%
                If DeviceTyp2 <> TYP_STG_ACM_2F Then
                    EreignisNrELS = 256
                    eventType = "0x" & hex0(b1, 2) & "-" & CStr(TaxCode)
                    GetEventExtendedText = eventType
                    Exit Function
                Else
                    ' For "2F" the number starts at 27, and TaxCode 0 keeps it with an empty
                    ' detail. TaxCode 1, meaning b2 from &H20 to &H3F, switches to 166, while 2 to
                    ' 7 fall back to 256 and the raw code text.
                    EreignisNrELS = 27
                    Select Case TaxCode
                        Case 0
                        Case 1
                            EreignisNrELS = 166
                            eventType = ""
                        Case Else
                            EreignisNrELS = 256
                            eventType = "0x" & hex0(b1, 2) & "-" & CStr(TaxCode)
                    End Select
                End If

            ' Event &H64 always reports number 22. Its visible detail is the code and timestamp
            ' pair, and the descriptive text chosen in eventTypeExt reaches the output only in
            ' debug mode.
            Case &H64%
                Dim tmp As String
                ' tmp joins code and the 14-character timestamp through Format2, and outside debug
                ' mode it is the whole detail.
                tmp = Format2(code, timeStamp)

                EreignisNrELS = 22
                ' valHexStrI turns the code text back into a number. Codes 0x00 to 0x0F get the
                ' watchdog text as a default, which the Select below can replace.
                If (valHexStrI(code) < 16) Then
                    eventTypeExt = Translation.TranslateEventMessageMifare("Watchdog ausgelöst")
                End If

                ' Only the exact codes listed get a description. Other codes below 0x10 keep the
                ' watchdog text, and the rest, from 0x10 upward, end with an empty eventTypeExt.
                Select Case code
                    'code:  0x00-0x0F -> watchdog casedetection
                    'code:  0x10-0x1F -> battery (residual power management)
                    'code:  0x30-0x3F -> overload motor
                    'code:  0x40-0x5F -> Continuous failures
                    'code:  0x70-0x71 -> problems with the clutch errors
                    'code:  0x74-0x76 -> 10 continuous motor errors for errors analysis
                    'code:  0x80-0x81 -> FW-update, Setup
                    Case "01"
                        ' Replaces the watchdog default set above, and does so only for code 0x01.
                        eventTypeExt = Translation.TranslateEventMessageMifare("Watchdog ausgelöst -> Problem mit VEEPROM")

                    Case "10"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Aktuell gemessene Spg. und Temp. des Batteriemanagements")

                    Case "11"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Aktueller Status des Batteriemanagements")

                    Case "12"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Letzten Spannungs-/Temperaturwerte")

                    Case "13"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Letzten Spannungs-/Temperaturwerte")

                    Case "14"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Weitere Daten des Batteriemanagements")

                    Case "15"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Falscher Temperaturwert erfasst")

                    Case "16"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Falscher Spannungswert erfast")

                    Case "17"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Weitere Daten des Batteriemanagements")

                    Case "18"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Weitere Daten des Batteriemanagements")

                    Case "20"
                        eventTypeExt = Translation.TranslateEventMessageMifare("System war eine bestimmte Zeit lang wach")

                    Case "21"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Max. Wachzeit des Systems wurde überschritten")

                    Case "30"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Es gab ein Problem mit der Signalisierung")

                    Case "40"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Datum/Uhrzeit setzte sich auf einen Default-Wert zurück")

                    Case "50"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Anzahl der Systemstarts etc. wurde weg geschrieben")

                    Case "60"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Der Watchdog des Systems hat ausgelöst")

                    Case "70"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Problem beim Auskuppeln")
                    Case "71"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Problem beim Einkuppeln")

                    Case "74"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Problem mit der Sich.-schaltung bei den Kuppelbefehlen")

                    Case "75"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Komm.-problem über I²C z.B. mit der Sich.-schaltung")

                    Case "76"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Events mit Motordaten beim Dauertest für die Kupplung")

                    Case "80"
                        eventTypeExt = Translation.TranslateEventMessageMifare("Event, Update/Reset der FW-Datenbank")

                    Case "81"
                        eventTypeExt = Translation.TranslateEventMessageMifare("E_SERVICE_FW_REFLASH")


                    Case Else
                        If (valHexStrI(code) >= 16) Then eventTypeExt = ""
                End Select

                ' When DO_DEBUGMODE is on, the code and timestamp are followed by the descriptive
                ' text and the result is capped at 80 characters by StringMaxChars. A longer
                ' string keeps its first 78 characters and ends in "..".
                If DO_DEBUGMODE Then
                    eventType = StringMaxChars(Format2(tmp, eventTypeExt), 80)
                Else
                    eventType = tmp
                End If

            ' Events &H6D and &H6F use TaxCode 1 and 2 for their two states, and TaxCode 0 and 3
            ' to 7 give the undefined-value text.
            Case &H6D%
                EreignisNrELS = 218
                Select Case TaxCode
                    Case &H1
                        eventType = Translation.TranslateEventMessageMifare("Keine Rückmeldung")
                    Case &H2
                        eventType = Translation.TranslateEventMessageMifare("Zwangsläufigkeit nicht erfüllt")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            Case &H6F%
                EreignisNrELS = 219
                Select Case TaxCode
                    Case &H1
                        eventType = Translation.TranslateEventMessageMifare("Scharfgeschaltet")
                    Case &H2
                        eventType = Translation.TranslateEventMessageMifare("Unscharfgeschaltet")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            ' Several events carry no detail for TaxCode 0: this one, &H73, &H7C to &H7E, &H86,
            ' &HAB, &HB8 to &HBA, &HCA, &HCB, &HCE, &HD2, &HD6 and &HDA. For them the number alone
            ' identifies the event, and any other TaxCode only adds the undefined-value text.
            Case &H72%
                EreignisNrELS = 221
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If
            Case &H73%
                EreignisNrELS = 15
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If
            ' Each of the eight TaxCode values 0 to 7 has its own text here, so every byte input
            ' is covered without a Case Else.
            Case &H74%
                EreignisNrELS = 39
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("SO deaktiviert bei NO_SF")
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("SG deaktiviert bei NO_SF")
                    Case 2
                        eventType = Translation.TranslateEventMessageMifare("SO aktiviert bei SO aktiv")
                    Case 3
                        eventType = Translation.TranslateEventMessageMifare("SG aktiviert bei SG aktiv")
                    Case 4
                        eventType = Translation.TranslateEventMessageMifare("SO deaktiviert bei SG aktiv")
                    Case 5
                        eventType = Translation.TranslateEventMessageMifare("SG deaktiviert bei SO aktiv")
                    Case 6
                        eventType = Translation.TranslateEventMessageMifare("SO deaktiviert bei SOWP")
                    Case 7
                        eventType = Translation.TranslateEventMessageMifare("SG deaktiviert bei SGWP")
                End Select
            ' The number follows the parity of TaxCode: even values give 176 and odd values give
            ' 183, while TaxCode \ 2 picks the cause text. TaxCode 5 therefore yields 183 with the
            ' time-zone text.
            Case &H75% 'set period (permanent) mode
                Select Case TaxCode
                    Case 0
                        EreignisNrELS = 176
                        eventType = "(" + Translation.TranslateEventMessageMifare("Neustart") + ")"
                    Case 1
                        EreignisNrELS = 183
                        eventType = "(" + Translation.TranslateEventMessageMifare("Neustart") + ")"
                    Case 2
                        EreignisNrELS = 176
                        eventType = "(" + Translation.TranslateEventMessageMifare("Transponder") + ")"
                    Case 3
                        EreignisNrELS = 183
                        eventType = "(" + Translation.TranslateEventMessageMifare("Transponder") + ")"
                    Case 4
                        EreignisNrELS = 176
                        eventType = "(" + Translation.TranslateEventMessageMifare("Zeitzone") + ")"
                    Case 5
                        EreignisNrELS = 183
                        eventType = "(" + Translation.TranslateEventMessageMifare("Zeitzone") + ")"
                    Case 6
                        EreignisNrELS = 176
                        eventType = "(" + Translation.TranslateEventMessageMifare("Online") + " / " + RFNM + ")"
                    Case 7
                        EreignisNrELS = 183
                        eventType = "(" + Translation.TranslateEventMessageMifare("Online") + " / " + RFNM + ")"
                    Case Else
                        eventType = Translation.TranslateEventMessageMifare("Set period (permanent) mode") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' Same pairing as &H75, with 177 for even and 184 for odd.
            Case &H76% 'reset period (permanent) mode
                Select Case TaxCode
                    Case 0
                        EreignisNrELS = 177
                        eventType = "(" + Translation.TranslateEventMessageMifare("Neustart") + ")"
                    Case 1
                        EreignisNrELS = 184
                        eventType = "(" + Translation.TranslateEventMessageMifare("Neustart") + ")"
                    Case 2
                        EreignisNrELS = 177
                        eventType = "(" + Translation.TranslateEventMessageMifare("Transponder") + ")"
                    Case 3
                        EreignisNrELS = 184
                        eventType = "(" + Translation.TranslateEventMessageMifare("Transponder") + ")"
                    Case 4
                        EreignisNrELS = 177
                        eventType = "(" + Translation.TranslateEventMessageMifare("Zeitzone") + ")"
                    Case 5
                        EreignisNrELS = 184
                        eventType = "(" + Translation.TranslateEventMessageMifare("Zeitzone") + ")"
                    Case 6
                        EreignisNrELS = 177
                        eventType = "(" + Translation.TranslateEventMessageMifare("Online") + " / " + RFNM + ")"
                    Case 7
                        EreignisNrELS = 184
                        eventType = "(" + Translation.TranslateEventMessageMifare("Online") + " / " + RFNM + ")"
                    Case Else
                        eventType = Translation.TranslateEventMessageMifare("Reset period (permanent) mode") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' Event &H77 keeps number 7 for every TaxCode. Values 0 to 4 have their own texts, and
            ' 5 to 7 give the undefined-value text.
            Case &H77%
                EreignisNrELS = 7
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("Freigabe") + " (" + Translation.TranslateEventMessageMifare("Transponder") + plus_3 + Translation.TranslateEventMessageMifare("Extra-Kriterium") + ")"
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("Zeitfenster abgelaufen")
                    Case 2
                        eventType = Translation.TranslateEventMessageMifare("Aktivierung") + " (-> 1. " + Translation.TranslateEventMessageMifare("Transponder") + ")"
                    Case 3
                        eventType = Translation.TranslateEventMessageMifare("Aktivierung") + " (-> " + Translation.TranslateEventMessageMifare("Extra-Kriterium") + " / " + Translation.TranslateEventMessageMifare("Eingang") + ")"
                    Case 4
                        eventType = Format2(Translation.TranslateEventMessageMifare("Abbruch"), Translation.TranslateEventMessageMifare("Falscher Eingang") + " / " + Translation.TranslateEventMessageMifare("Transponder"))
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' TaxCode 3 has no case of its own here, so it falls to the undefined-value text
            ' together with 6 and 7.
            Case &H78% 'temp. Deaktivierung Sonderfkt.SF1
                EreignisNrELS = 8
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("Transp.") + " 1x " + Translation.TranslateEventMessageMifare("gezeigt")
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("Transp.") + " 1x " + Translation.TranslateEventMessageMifare("gezeigt") + pf_4r + Translation.TranslateEventMessageMifare("Bereits aktiviert")
                    Case 2
                        eventType = Translation.TranslateEventMessageMifare("Aktiviert") + pf_4r + Translation.TranslateEventMessageMifare("Transponder")
                    Case 4
                        eventType = Translation.TranslateEventMessageMifare("Deaktiviert") + pf_4r + Translation.TranslateEventMessageMifare("Transponder")
                    Case 5
                        eventType = Translation.TranslateEventMessageMifare("Deaktiviert") + pf_4r + Translation.TranslateEventMessageMifare("Zeitzone")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' Even TaxCode values pair with the "<Ständig Offen>" text and odd ones with "<Ständig
            ' Geschlossen>". TaxCode \ 2 picks the leading part, and the pair 6 and 7 adds the
            ' already-activated suffix.
            Case &H79% 'temp. Deaktivierung Sonderfkt.SF2
                EreignisNrELS = 31
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("Transp.") + " 1x " + Translation.TranslateEventMessageMifare("gezeigt") + " " + Translation.TranslateEventMessageMifare("<Ständig Offen>")
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("Transp.") + " 1x " + Translation.TranslateEventMessageMifare("gezeigt") + " " + Translation.TranslateEventMessageMifare("<Ständig Geschlossen>")
                    Case 2
                        eventType = Translation.TranslateEventMessageMifare("Aktiviert") + " " + Translation.TranslateEventMessageMifare("<Ständig Offen>")
                    Case 3
                        eventType = Translation.TranslateEventMessageMifare("Aktiviert") + " " + Translation.TranslateEventMessageMifare("<Ständig Geschlossen>")
                    Case 4
                        eventType = Translation.TranslateEventMessageMifare("Deaktiviert") + " " + Translation.TranslateEventMessageMifare("<Ständig Offen>")
                    Case 5
                        eventType = Translation.TranslateEventMessageMifare("Deaktiviert") + " " + Translation.TranslateEventMessageMifare("<Ständig Geschlossen>")
                    Case 6
                        eventType = Translation.TranslateEventMessageMifare("Transp.") + " 1x " + Translation.TranslateEventMessageMifare("gezeigt") + " " + Translation.TranslateEventMessageMifare("<Ständig Offen>") + pf_4r + Translation.TranslateEventMessageMifare("Bereits aktiviert")
                    Case 7
                        eventType = Translation.TranslateEventMessageMifare("Transp.") + " 1x " + Translation.TranslateEventMessageMifare("gezeigt") + " " + Translation.TranslateEventMessageMifare("<Ständig Geschlossen>") + pf_4r + Translation.TranslateEventMessageMifare("Bereits aktiviert")
                End Select

            ' TaxCode 3 is not listed here, so it gives the undefined-value text along with 6 and
            ' 7.
            Case &H7A%
                EreignisNrELS = 36
                Select Case TaxCode
                    Case 0
                        eventType = Format2(Translation.TranslateEventMessageMifare("Freigabe"), Translation.TranslateEventMessageMifare("Korrekter Leser"))
                    Case 1
                        eventType = Format2(Translation.TranslateEventMessageMifare("Freigabe"), Translation.TranslateEventMessageMifare("Sperrzeit abgelaufen"))
                    Case 2
                        eventType = Format2(Translation.TranslateEventMessageMifare("Unberechtigt"), Translation.TranslateEventMessageMifare("Falscher Leser") + " / " + Translation.TranslateEventMessageMifare("Resettime"))
                    Case 4
                        eventType = Translation.TranslateEventMessageMifare("Tages Rücksetzung")
                    Case 5
                        eventType = Translation.TranslateEventMessageMifare("Deaktiviert") + pf_4r + Translation.TranslateEventMessageMifare("Zeitzone")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' This event uses number 31, as &H79 does, so the two are told apart only by their
            ' detail text.
            Case &H7B% 'deactivated by SF via SW / Configtool (guard. only)
                EreignisNrELS = 31
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("SO aktiv, SG-Trsp. 1x gezeigt")
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("SG aktiv, SO-Trsp. 1x gezeigt")
                    Case 2
                        eventType = Translation.TranslateEventMessageMifare("Freigabe, Trsp. 1x gezeigt bei aktiver Sonderfunktion")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            Case &H7C%
                EreignisNrELS = 82
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If
            Case &H7D% 'letzte reg.Bed. deaktiviert
                EreignisNrELS = 80
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If
            Case &H7E%
                EreignisNrELS = 83
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If
            ' Only TaxCode 0 gets number 162, and every other value, the undefined ones included,
            ' reports 189.
            Case &H7F% 'Softw. Freigabe bei der EMA RFNM
                Select Case TaxCode
                    Case 0
                        EreignisNrELS = 162
                        eventType = "(" + Translation.TranslateEventMessageMifare("Software") + " / " + RFNM + ")"
                    Case 1
                        EreignisNrELS = 189
                        eventType = Format2(Translation.TranslateEventMessageMifare("Online Freigabe"), Format2(Translation.TranslateEventMessageMifare("<Ständig Offen>"), Translation.TranslateEventMessageMifare("aktiv")))
                    Case 2
                        EreignisNrELS = 189
                        eventType = Format2(Translation.TranslateEventMessageMifare("Online Freigabe"), Format2(Translation.TranslateEventMessageMifare("<Ständig Geschlossen>"), Translation.TranslateEventMessageMifare("aktiv")))
                    Case 3
                        EreignisNrELS = 189
                        eventType = Format2(Translation.TranslateEventMessageMifare("Online Freigabe"), Format2(AddHdLR(Translation.TranslateEventMessageMifare("Office-Funktion")), Translation.TranslateEventMessageMifare("aktiv")))
                    Case Else
                        EreignisNrELS = 189
                        eventType = Translation.TranslateEventMessageMifare("Online Freigabe") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' TaxCode 0 keeps number 128 with an empty detail, so the output is just the
            ' translated number; 1 to 7 each add a text of their own.
            Case &H80% 'SW/HW configured TIMEZONE event
                EreignisNrELS = 128
                Select Case TaxCode
                    Case 0
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("Berechtigt mit Zeitzone 32")
                    Case 2
                        eventType = Format2(Translation.TranslateEventMessageMifare("<Ständig Offen>"), Translation.TranslateEventMessageMifare("Transp.") + " " + Translation.TranslateEventMessageMifare("berechtigt"))
                    Case 3
                        eventType = Format2(Translation.TranslateEventMessageMifare("<Ständig Offen>"), Translation.TranslateEventMessageMifare("Transp.") + " " + Translation.TranslateEventMessageMifare("zur Zeit nicht berechtigt"))
                    Case 4
                        eventType = Translation.TranslateEventMessageMifare("Generell berechtigt") + plus_3 + Translation.TranslateEventMessageMifare("Geräte-Zeitzone") + " " + Translation.TranslateEventMessageMifare("aktiv")
                    Case 5
                        eventType = Translation.TranslateEventMessageMifare("Wegen übergeordneter Zeitzone des Gerät")
                    Case 6
                        eventType = Translation.TranslateEventMessageMifare("Wegen übergeordneter Zeitzone der Geräte-Zeitzone")
                    Case 7
                        eventType = Translation.TranslateEventMessageMifare("Online Freigabe (SW / RFNM)")
                End Select

            ' No base number is set before this Select, but each of the eight TaxCode values
            ' assigns one. The values 0, 1, 5 and 7 give 147, 2 and 3 give 164, 4 gives 146 and 6
            ' gives 149, and the last two have an empty detail.
            Case &H81% 'Deny SW/HW configured TIMEZONE event
                Select Case TaxCode
                    Case &H0
                        EreignisNrELS = 147
                        ' For TaxCode 0, the not-registered text is joined by "/" to the time-zone
                        ' template, which using1I fills with 0.
                        eventType = Translation.TranslateEventMessageMifare("Transponder nicht angelegt") + "/" + using1I(Translation.TranslateEventMessageMifare("Zeitzone: #"), 0)
                    Case &H1
                        EreignisNrELS = 147
                        eventType = "(" + Translation.TranslateEventMessageMifare("Wrong key") + "/" + Translation.TranslateEventMessageMifare("Transponder blocked") + "/" + Translation.TranslateEventMessageMifare("No SOLTEDOR AID") + ")"
                    Case &H2
                        EreignisNrELS = 164
                        eventType = Translation.TranslateEventMessageMifare("Transponder ist berechtigt")
                    Case &H3
                        EreignisNrELS = 164
                        eventType = Translation.TranslateEventMessageMifare("Transponder ist nicht berechtigt")
                    Case &H4
                        EreignisNrELS = 146
                        eventType = ""
                    Case &H5
                        EreignisNrELS = 147
                        eventType = Translation.TranslateEventMessageMifare("Falscher Leser")
                    Case &H6
                        EreignisNrELS = 149
                        eventType = ""
                    Case &H7
                        EreignisNrELS = 147
                        eventType = pf_3r + Translation.TranslateEventMessageMifare("Geräte-Zeitzone")
                End Select

            ' 147 is the base number here. TaxCode 2 replaces it with 150 and an empty detail, 0
            ' and 7 add their own texts, and the other values give the undefined-value text.
            Case &H82% 'Time Validation Info Text.
                EreignisNrELS = 147
                Select Case TaxCode
                    Case &H0
                        eventType = pf_3r + Translation.TranslateEventMessageMifare("Datum/Zeit") + " " + Translation.TranslateEventMessageMifare("ungültig")
                    Case &H2
                        EreignisNrELS = 150
                        eventType = ""
                    Case &H7
                        eventType = pf_3r + Translation.TranslateEventMessageMifare("SPS/Schleuse")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            ' The detected-transponder text is always present, and a nonzero TaxCode appends the
            ' undefined-value text after ": ".
            Case &H85% 'Transp.Erkennung ungesp. Leser
                EreignisNrELS = 190
                eventType = Translation.TranslateEventMessageMifare("Transponder erkannt")
                If TaxCode <> 0 Then
                    eventType += dp_2l + using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            Case &H86%
                EreignisNrELS = 35
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If
            ' The prefix and ": " are written first and the cases append to them, except TaxCode
            ' 1, which replaces the whole text with the bare prefix. Each handled value sets its
            ' own number: 128, 15, 35 or 147. The other values keep 256 and only get the
            ' undefined-value text appended.
            Case &H89% '4-Augen-Prinzip
                eventType = Translation.TranslateEventMessageMifare("<4-Augen-Prinzip>") + dp_2l
                Select Case TaxCode
                    Case 0
                        EreignisNrELS = 128
                        eventType += "2." + Translation.TranslateEventMessageMifare("Transponder")
                    Case 1
                        EreignisNrELS = 15
                        eventType = Translation.TranslateEventMessageMifare("<4-Augen-Prinzip>")
                    Case 2 ' erster akzeptierter Transponder
                        EreignisNrELS = 35
                        eventType += "1. " + Translation.TranslateEventMessageMifare("Transponder")
                    Case &H4
                        EreignisNrELS = 147
                        eventType += Translation.TranslateEventMessageMifare("Abbruch durch unberechtigten Transponder")
                    Case Else
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' The prefix is written before the Select, so every case, the undefined one included,
            ' appends to it under number 189.
            Case &H8A% 'Sonderfunkt & Zeitzonen aktiviert/deakt.
                eventType = Translation.TranslateEventMessageMifare("Sonderfunktionen") + " / " + Translation.TranslateEventMessageMifare("Zeitzonen") + dp_2l
                EreignisNrELS = 189
                Select Case TaxCode
                    Case 0
                        eventType += Translation.TranslateEventMessageMifare("Deaktiviert")
                    Case 1
                        eventType += Translation.TranslateEventMessageMifare("Aktiviert")
                    Case Else
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' TaxCode 0 to 5 each have a text under number 38, and 6 and 7 give the
            ' undefined-value text.
            Case &H8B% 'Gegenseitige Deaktivierung von SO und SG per Zeitzone
                EreignisNrELS = 38
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("SG aktiv und SG ZE abgelaufen und SO ZE aktiviert")
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("SG aktiv und SO ZE abgelaufen und SG ZE aktiviert")
                    Case 2
                        eventType = Translation.TranslateEventMessageMifare("SO aktiv und SG ZE abgelaufen und SO ZE aktiviert")
                    Case 3
                        eventType = Translation.TranslateEventMessageMifare("SO aktiv und SO ZE abgelaufen und SG ZE aktiviert")
                    Case 4
                        eventType = Translation.TranslateEventMessageMifare("SG aktiv und SO ZE aktiviert")
                    Case 5
                        eventType = Translation.TranslateEventMessageMifare("SO Aktiv und SG ZE aktiviert")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            ' This event also uses number 38, as &H8B does. Here TaxCode 0 and 7 have no case and
            ' give the undefined-value text.
            Case &H8C% 'Gegenseitige Deaktivierung von SO und SG via SW
                EreignisNrELS = 38
                Select Case TaxCode
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("SO deaktiviert, SG aktiviert")
                    Case 2
                        eventType = Translation.TranslateEventMessageMifare("SG deaktiviert, SO aktiviert")
                    Case 3
                        eventType = Translation.TranslateEventMessageMifare("SO aktiviert bei aktivem SO")
                    Case 4
                        eventType = Translation.TranslateEventMessageMifare("SG aktiviert bei aktivem SG")
                    Case 5
                        eventType = Translation.TranslateEventMessageMifare("SO deaktiviert aber SO noch aktiv")
                    Case 6
                        eventType = Translation.TranslateEventMessageMifare("SG deaktiviert aber SG noch aktiv")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' Format2 joins the activated or deactivated text with the untranslated RFNM constant.
            Case &H8D% 'Zeitzone per RFNM-SW aktiv/deakt.
                EreignisNrELS = 25
                Select Case TaxCode
                    Case 0
                        eventType = Format2(Translation.TranslateEventMessageMifare("Deaktiviert"), RFNM)
                    Case 1
                        eventType = Format2(Translation.TranslateEventMessageMifare("Aktiviert"), RFNM)
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' eventType is still empty at this point, so += with TaxCode 4 to 7 yields just the
            ' translated text. TaxCode 0 to 3 get the programmed prefix followed by the
            ' undefined-value text.
            Case &H8E%
                EreignisNrELS = 189
                Select Case TaxCode
                    Case &H4
                        eventType += Translation.TranslateEventMessageMifare("Transponder über Mirror-Card mit Programmierkarte gelöscht")
                    Case &H5
                        eventType += Translation.TranslateEventMessageMifare("Transponder über Mirror-Card mit Programmierkarte angelegt")
                    Case &H6
                        eventType += Translation.TranslateEventMessageMifare("Transponder über Mirror-Card mit Masterkarte gelöscht")
                    Case &H7
                        eventType += Translation.TranslateEventMessageMifare("Transponder über Mirror-Card mit Masterkarte angelegt")
                    Case Else
                        eventType = Translation.TranslateEventMessageMifare("Transponder programmiert") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' For TaxCode 1, using1S fills the template with the fixed text "ELS"; TaxCode 0 has
            ' its own text, and the other values get a prefix and the undefined-value text.
            Case &H8F% 'System per MID programmiert/gelöscht
                EreignisNrELS = 189
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("Default-MID durch SW-MID ersetzt")
                    Case &H1
                        eventType = using1S(Translation.TranslateEventMessageMifare("#-Konfiguration von MID übernommen"), "ELS")
                    Case Else
                        eventType = Translation.TranslateEventMessageMifare("SYSTEM über MID programmiert") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' Only TaxCode 0 and 1 set a detail, both under number 189. Values 2 to 7 map to the
            ' numbers 200 to 205 in a fixed order and leave the detail empty, so the translated
            ' number is the whole output.
            Case &H90% 'Sonderkarte sonstige
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("Sonstige Sonderkarte gelöscht")
                        EreignisNrELS = 189
                    Case &H1
                        eventType = Translation.TranslateEventMessageMifare("Sonstige Sonderkarte angelegt")
                        EreignisNrELS = 189
                    Case &H2
                        EreignisNrELS = 204
                    Case &H3
                        EreignisNrELS = 205
                    Case &H4
                        EreignisNrELS = 201
                    Case &H5
                        EreignisNrELS = 202
                    Case &H6
                        EreignisNrELS = 200
                    Case &H7
                        EreignisNrELS = 203
                End Select

            ' 189 is the base here. TaxCode 1, 6 and 7 replace it with 187, 179 and 180 and leave
            ' the detail empty, while the other values keep 189 with a text.
            Case &H91% 'Transpondervorgang by HW/SW
                EreignisNrELS = 189
                Select Case TaxCode
                    Case &H0
                        eventType = Translation.TranslateEventMessageMifare("Transponder per SW gelöscht")
                    Case &H1
                        EreignisNrELS = 187
                    Case &H2
                        eventType = Translation.TranslateEventMessageMifare("Transponder mit sonstigem Medium  gelöscht")
                    Case &H3
                        eventType = Translation.TranslateEventMessageMifare("Transponder mit sonstigem Medium  angelegt")
                    Case &H4
                        eventType = Translation.TranslateEventMessageMifare("Transponder mit Programmierkarte gelöscht")
                    Case &H5
                        eventType = Translation.TranslateEventMessageMifare("Transponder mit Programmierkarte angelegt")
                    Case &H6
                        EreignisNrELS = 179
                    Case &H7
                        EreignisNrELS = 180
                End Select

            ' TaxCode 0, 4 and 6 give the numbers 186, 185 and 178 with no detail, and every other
            ' value reports 189 with a prefix and the undefined-value text.
            Case &H92%
                Select Case TaxCode
                    Case &H0
                        EreignisNrELS = 186
                    Case &H4
                        EreignisNrELS = 185
                    Case &H6
                        EreignisNrELS = 178
                    Case Else
                        EreignisNrELS = 189
                        eventType = Translation.TranslateEventMessageMifare("All transponders deleted")
                        eventType += dp_2l + using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' Only TaxCode 0, 4 and 6 have texts here, each starting with the "-> " marker; the
            ' other values fall to the undefined-value text.
            Case &H93% 'Transpondervorgang by ITT
                EreignisNrELS = 34
                Select Case TaxCode
                    Case &H0
                        eventType = pf_3r + Translation.TranslateEventMessageMifare("Transponder zeigen")
                    Case &H4
                        eventType = pf_3r + Translation.TranslateEventMessageMifare("Programmierkarte")
                    Case &H6
                        eventType = pf_3r + Translation.TranslateEventMessageMifare("Masterkarte")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            ' Each even TaxCode carries the aborted variant of a step and the odd value after it
            ' the completed variant, so all eight values have a text under number 191.
            Case &H94% 'ITT-Funkt.-Info
                EreignisNrELS = 191
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("Aktion abgebrochen.!")
                    Case 1
                        eventType = Translation.TranslateEventMessageMifare("Aktion vollständig abgeschlossen")
                    Case 2
                        eventType = Translation.TranslateEventMessageMifare("Online-Parameter temporär übernehmen abgebrochen.!")
                    Case 3
                        eventType = Translation.TranslateEventMessageMifare("Online-Parameter temporär übernommen")
                    Case 4
                        eventType = Translation.TranslateEventMessageMifare("Online-Parameter dauerhaft übernehmen abgebrochen.!")
                    Case 5
                        eventType = Translation.TranslateEventMessageMifare("Online-Parameter dauerhaft übernommen")
                    Case 6
                        eventType = Translation.TranslateEventMessageMifare("Online-Parameter auf Karte schreiben (RFNM) abgebrochen.!")
                    Case 7
                        eventType = Translation.TranslateEventMessageMifare("Online-Parameter auf Karte geschrieben (RFNM)")
                End Select

            ' The detail is the code and the timestamp text joined by a dot. For types with
            ' hasModulIndex only the first 8 timestamp characters, bytes 7 to 10, are used, and
            ' otherwise all 14.
            Case &H95% 'Update Event
                EreignisNrELS = 170
                If hasModulIndex Then
                    eventType = code & "." & Mid(timeStamp, 1, 8)
                Else
                    eventType = code & "." & timeStamp
                End If
                ' A nonzero TaxCode keeps the code and timestamp text and adds the undefined-value
                ' text through Format2.
                If TaxCode <> 0 Then
                    eventType = Format2(eventType, using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode))
                End If

            ' The card prefix ends in ": ", and each nonzero case appends its own ": " and reason
            ' text to it. TaxCode 0 leaves the prefix alone.
            Case &H96%
                EreignisNrELS = 189
                eventType = Translation.TranslateEventMessageMifare("FW-Update-Karte gezeigt") + dp_2l
                Select Case TaxCode
                    Case &H0
                    Case &H1
                        eventType += dp_2l + Translation.TranslateEventMessageMifare("Abgelehnt, weil falsches Objekt vorliegt.!")
                    Case &H2
                        eventType += dp_2l + Translation.TranslateEventMessageMifare("Abgelehnt, weil Karte für andere Hardware oder CRC-Fehler der Karte.!")
                    Case &H3
                        eventType += dp_2l + Translation.TranslateEventMessageMifare("Abgelehnt, weil Downgrade mit dieser Karte nicht erlaubt.!")
                    Case &H4
                        eventType += dp_2l + Translation.TranslateEventMessageMifare("Abgelehnt, weil Firmwareupdate mit Batteriewarnung nicht erlaubt ist.!")
                    Case &H5
                        ' Both revision numbers come from the hex text. i1 comes from the first 8
                        ' characters of code + timeStamp, bytes 6 to 9, and i2 from the last 8
                        ' characters of timeStamp, bytes 10 to 13; each goes through valH8ILoHi.
                        Dim i1 As Integer = valH8ILoHi(Left(code + timeStamp, 8))
                        Dim i2 As Integer = valH8ILoHi(Right(timeStamp, 8))
                        eventType += dp_2l + using2I(Translation.TranslateEventMessageMifare("Update von Revision # nach #"), i1, i2)
                    Case Else
                        eventType += dp_2l + using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' TaxCode works here as a three-bit set: bit 0 adds the special-card text, bit 1 the
            ' authorization text and bit 2 the blacklist text, joined by " / ". TaxCode 6 sets
            ' bits 1 and 2, giving the authorization and blacklist texts. TaxCode 0 sets no bit
            ' and falls to the undefined-value text.
            Case &H9A% 'Sonderkarte löschen
                EreignisNrELS = 37
                Select Case TaxCode
                    Case &H1 'ohne MID
                        eventType = Translation.TranslateEventMessageMifare("Sonderkarten löschen (ausser MID)")
                    Case &H2
                        eventType = Translation.TranslateEventMessageMifare("Konv. Berechtigungen löschen")
                    Case &H3
                        eventType = Translation.TranslateEventMessageMifare("Sonderkarten löschen (ausser MID)") + " / " + Translation.TranslateEventMessageMifare("Konv. Berechtigungen löschen")
                    Case &H4
                        eventType = Translation.TranslateEventMessageMifare("Blacklist löschen")
                    Case &H5
                        eventType = Translation.TranslateEventMessageMifare("Sonderkarten löschen (ausser MID)") + " / " + Translation.TranslateEventMessageMifare("Blacklist löschen")
                    Case &H6
                        eventType = Translation.TranslateEventMessageMifare("Konv. Berechtigungen löschen") + " / " + Translation.TranslateEventMessageMifare("Blacklist löschen")
                    Case &H7
                        eventType = Translation.TranslateEventMessageMifare("Sonderkarten löschen (ausser MID)") + " / " + Translation.TranslateEventMessageMifare("Konv. Berechtigungen löschen") + " / " + Translation.TranslateEventMessageMifare("Blacklist löschen")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' The prefix comes first and the TaxCode text is appended to it; only 0 and 1 are
            ' known values.
            Case &H9C%
                eventType = Translation.TranslateEventMessageMifare("Terminal-Daten geändert") + dp_2l
                EreignisNrELS = 189
                Select Case TaxCode
                    Case &H0
                        eventType += Translation.TranslateEventMessageMifare("Terminal-Funktion")
                    Case &H1
                        eventType += Translation.TranslateEventMessageMifare("ITT-Funktion")
                    Case Else
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' TaxCode 0 reports a new validity date, and the other known values 1, 2 and 4 name
            ' extension errors. The remaining values give the undefined-value text, all under
            ' number 27.
            Case &H9D%
                EreignisNrELS = 27
                Select Case TaxCode
                    Case 0
                        ' The date is read from bytes 12, 13 and 14, padded with "00" to eight hex
                        ' characters and converted by valH8DLoHi_UInt. The result times 5 goes to
                        ' Build_GU as minutes, so a converted value of 12 becomes 60 minutes after
                        ' the base date. This line reads buf(14), so for this branch the buffer
                        ' must hold 15 bytes.
                        Dim tm As DateTime = Build_GU(valH8DLoHi_UInt(hex0(buf(12), 2) + hex0(buf(13), 2) + hex0(buf(14), 2) + "00") * 5)
                        eventType = Translation.TranslateEventMessageMifare("Gültigkeit verlängert") + pf_4r + tm.ToString("dd.MM.yyyy HH:mm")
                    Case &H1
                        eventType = Translation.TranslateEventMessageMifare("Fehler bei Verlängerung (Schreibfehler)")
                    Case &H2
                        eventType = Translation.TranslateEventMessageMifare("Fehler bei Verlängerung (Transponder-Typ ungültig)")
                    Case &H4
                        eventType = Translation.TranslateEventMessageMifare("Fehler bei Verlängerung (Uhrzeit fehlerhaft)")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            Case &H9E%
                EreignisNrELS = 27
                If TaxCode = 0 Then
                    eventType = Translation.TranslateEventMessageMifare("Fehler bei der Gültigkeitsverlängerung")
                Else
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            ' Unlike the prefixed branches that append, Case Else here overwrites the prefix, so
            ' an undefined value shows only the undefined-value text.
            Case &H9F%
                eventType = Translation.TranslateEventMessageMifare("ITT-Funkt.-Info") + dp_2l
                EreignisNrELS = 189
                Select Case TaxCode
                    Case &H0
                        eventType += Translation.TranslateEventMessageMifare("Transp. nicht per ITT bearbeiten (NAK auf ReportTag-Dialog)")
                    Case &H1
                        eventType += Translation.TranslateEventMessageMifare("Timeout (SW reagiert nicht auf ReportTag-Dialog)")
                    Case &H2
                        eventType += Translation.TranslateEventMessageMifare("Timeout (SW reagiert nicht mehr bei TagSchreib-Dialogen)")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' TaxCode 0 to 4 have texts under number 210, which is the same number that event &HD5
            ' uses.
            Case &HAA%
                EreignisNrELS = 210
                Select Case TaxCode
                    Case &H0
                        eventType = Translation.TranslateEventMessageMifare("Alarm caused by an enddevice")
                    Case &H1
                        eventType = Translation.TranslateEventMessageMifare("Feedback on")
                    Case &H2
                        eventType = Translation.TranslateEventMessageMifare("Feedback off")
                    Case &H3
                        eventType = Translation.TranslateEventMessageMifare("Feedback not set, enddevice(s) in battery warning level 3")
                    Case &H4
                        eventType = Translation.TranslateEventMessageMifare("RF connection lost to an enddevice > 1 hour")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            Case &HAB%
                EreignisNrELS = 211
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            ' Events &HAC and &HAD map TaxCode 1 to 3 to numbers with no detail: 192, 196 and 194
            ' here, and 193, 197 and 195 in &HAD. All other values report 189 with a prefix and
            ' the undefined-value text.
            Case &HAC%
                Select Case TaxCode
                    Case &H1
                        EreignisNrELS = 192
                    Case &H2
                        EreignisNrELS = 196
                    Case &H3
                        EreignisNrELS = 194
                    Case Else
                        EreignisNrELS = 189
                        eventType = Translation.TranslateEventMessageMifare("Sabotagealarm") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            Case &HAD%
                Select Case TaxCode
                    Case &H1
                        EreignisNrELS = 193
                    Case &H2
                        EreignisNrELS = 197
                    Case &H3
                        EreignisNrELS = 195
                    Case Else
                        EreignisNrELS = 189
                        eventType = Translation.TranslateEventMessageMifare("Sabotagealarm done") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' The low bit of TaxCode selects the end text (0) or the begin text (1), and TaxCode \
            ' 2 gives the level. TaxCode 5 is odd and 5 \ 2 = 2, so it yields the begin text for
            ' level 2.
            Case &HB0% 'Feiertag / Ferien
                EreignisNrELS = 40
                Select Case TaxCode
                    Case 0
                        eventType = using1I(Translation.TranslateEventMessageMifare("Feiertag/Ferien Level # Ende"), 0)
                    Case 1
                        eventType = using1I(Translation.TranslateEventMessageMifare("Feiertag/Ferien Level # Begin"), 0)
                    Case 2
                        eventType = using1I(Translation.TranslateEventMessageMifare("Feiertag/Ferien Level # Ende"), 1)
                    Case 3
                        eventType = using1I(Translation.TranslateEventMessageMifare("Feiertag/Ferien Level # Begin"), 1)
                    Case 4
                        eventType = using1I(Translation.TranslateEventMessageMifare("Feiertag/Ferien Level # Ende"), 2)
                    Case 5
                        eventType = using1I(Translation.TranslateEventMessageMifare("Feiertag/Ferien Level # Begin"), 2)
                    Case 6
                        eventType = using1I(Translation.TranslateEventMessageMifare("Feiertag/Ferien Level # Ende"), 3)
                    Case 7
                        eventType = using1I(Translation.TranslateEventMessageMifare("Feiertag/Ferien Level # Begin"), 3)
                End Select

            Case &HB8%
                EreignisNrELS = 17
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            Case &HB9%
                EreignisNrELS = 16
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            Case &HBA%
                EreignisNrELS = 23
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            ' Bit 0 of TaxCode picks the number, 199 when it is clear and 1 when it is set, and
            ' bit 1 adds the UTC and summer-time text. TaxCode 3 therefore gives number 1 with
            ' that text.
            Case &HC2% 'Datum / Uhrzeit
                Select Case TaxCode
                    Case &H0
                        EreignisNrELS = 199
                    Case &H1
                        EreignisNrELS = 1
                    Case &H2
                        eventType = Translation.TranslateEventMessageMifare("UTC-Zeitzone") + "/" + Translation.TranslateEventMessageMifare("Sommerzeit")
                        EreignisNrELS = 199
                    Case &H3
                        eventType = Translation.TranslateEventMessageMifare("UTC-Zeitzone") + "/" + Translation.TranslateEventMessageMifare("Sommerzeit")
                        EreignisNrELS = 1
                    Case Else
                        eventType = Translation.TranslateEventMessageMifare("Date/time") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' TaxCode 0 and 1 name the new time with the "-> " marker, and the other values show a
            ' daylight-saving prefix and the undefined-value text.
            Case &HC3% 'Time changed
                EreignisNrELS = 190
                Select Case TaxCode
                    Case &H0
                        eventType = pf_3r + Translation.TranslateEventMessageMifare("Daylight saving time")
                    Case &H1
                        eventType = pf_3r + Translation.TranslateEventMessageMifare("Standard time")
                    Case Else
                        eventType = Translation.TranslateEventMessageMifare("Daylight saving time") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' Only TaxCode 0 and 7 set a number, 3 and 169 respectively, both with an empty
            ' detail. Values 1 to 6 keep the initial 256 and show a prefix with the
            ' undefined-value text.
            Case &HC4%
                Select Case TaxCode
                    Case &H0
                        EreignisNrELS = 3
                    Case &H7
                        EreignisNrELS = 169
                    Case Else
                        eventType = Translation.TranslateEventMessageMifare("Event handling ?")
                        eventType += dp_2l + using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' Events &HC6 to &HC9 share one number rule based on the device family: 208 for isStg,
            ' 207 for isZyl, and 206 for everything else, including the isTls family and unknown
            ' types.
            Case &HC6% 'RF Quality
                If isStg Then
                    EreignisNrELS = 208
                ElseIf isZyl Then
                    EreignisNrELS = 207
                Else
                    EreignisNrELS = 206
                End If
                Select Case TaxCode
                    Case &H0
                        eventType = Translation.TranslateEventMessageMifare("RF Quality: None")
                    Case &H1
                        eventType = Translation.TranslateEventMessageMifare("RF Quality: --")
                    Case &H2
                        eventType = Translation.TranslateEventMessageMifare("RF Quality: +/-")
                    Case &H3
                        eventType = Translation.TranslateEventMessageMifare("RF Quality: ++")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' TaxCode 0 and 1 put DeviceTypeX into templates that name the link direction; for a
            ' type starting with "7" the inserted text is "Guardian".
            Case &HC7% 'RF LINKSTATUS
                If isStg Then
                    EreignisNrELS = 208
                ElseIf isZyl Then
                    EreignisNrELS = 207
                Else
                    EreignisNrELS = 206
                End If
                Select Case TaxCode
                    Case &H0
                        eventType = using1S(Translation.TranslateEventMessageMifare("Verbindungsfehler RFNM -> #"), DeviceTypeX)
                    Case &H1
                        eventType = using1S(Translation.TranslateEventMessageMifare("Verbindungsfehler # -> RFNM"), DeviceTypeX)
                    Case &H2
                        eventType = Translation.TranslateEventMessageMifare("Mismatch desired/available enddevices")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            Case &HC8% 'RF Link-Erstellung
                If isStg Then
                    EreignisNrELS = 208
                ElseIf isZyl Then
                    EreignisNrELS = 207
                Else
                    EreignisNrELS = 206
                End If
                If TaxCode = 0 Then
                    eventType = Translation.TranslateEventMessageMifare("Verbindung hergestellt")
                Else
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            Case &HC9% 'Ein-/Ausgangskonfiguration
                If isStg Then
                    EreignisNrELS = 208
                ElseIf isZyl Then
                    EreignisNrELS = 207
                Else
                    EreignisNrELS = 206
                End If
                If TaxCode = 0 Then
                    eventType = Translation.TranslateEventMessageMifare("Ein-/Ausgangskonfiguration geändert")
                Else
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If
            Case &HCA%
                EreignisNrELS = 28
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            Case &HCB%
                EreignisNrELS = 29
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            ' TaxCode 0 is not listed, so it appends the undefined-value text to the reset prefix,
            ' as 3 to 7 do.
            Case &HCC%
                EreignisNrELS = 189
                eventType = Translation.TranslateEventMessageMifare("System zurückgesetzt") + dp_2l
                Select Case TaxCode
                    Case &H1
                        eventType += Translation.TranslateEventMessageMifare("-> Masterkarte")
                    Case &H2
                        eventType += Translation.TranslateEventMessageMifare("-> Prüfplatz/Software")
                    Case Else
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' TaxCode 0 to 6 each have a text under number 41, and only 7 falls to the
            ' undefined-value text.
            Case &HCD% 'Append / Detach
                EreignisNrELS = 41
                Select Case TaxCode
                    Case &H0
                        eventType = Translation.TranslateEventMessageMifare("Leser an Steuerung angelegt")
                    Case &H1
                        eventType = Translation.TranslateEventMessageMifare("Steuerung an Leser angelegt")
                    Case &H2
                        eventType = Translation.TranslateEventMessageMifare("Leser an Steuerung gelöscht")
                    Case &H3
                        eventType = Translation.TranslateEventMessageMifare("Steuerung an Leser gelöscht")
                    Case &H4
                        eventType = Translation.TranslateEventMessageMifare("Keine Verbindung zu Leser")
                    Case &H5
                        eventType = Translation.TranslateEventMessageMifare("Verbindung zu Leser hergestellt")
                    Case &H6
                        eventType = Translation.TranslateEventMessageMifare("Keine Verbindung zur Sicherheitsschaltung")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            Case &HCE%
                EreignisNrELS = 145
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            Case &HCF%
                EreignisNrELS = 189
                Select Case TaxCode
                    Case &H0
                        eventType = Translation.TranslateEventMessageMifare("No ethernet link available")
                    Case &H1
                        eventType = Translation.TranslateEventMessageMifare("Valid ethernet link established")
                    Case Else
                        eventType = Translation.TranslateEventMessageMifare("Ethernet communication") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' 189 is the base here. TaxCode 1 to 3 replace it with 48, 49 and 52 and give no
            ' detail, while 0 and 4 to 7 keep 189 with a prefix and the undefined-value text.
            Case &HD0% 'Power Reset
                EreignisNrELS = 189
                Select Case TaxCode
                    Case &H1
                        EreignisNrELS = 48
                    Case &H2
                        EreignisNrELS = 49
                    Case &H3
                        EreignisNrELS = 52
                    Case Else
                        eventType = Translation.TranslateEventMessageMifare("Power Reset <?>") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            Case &HD2%
                EreignisNrELS = 64
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            ' TaxCode 0 to 5 name distinct errors under number 4, and 6 and 7 give the
            ' undefined-value text.
            Case &HD3%
                EreignisNrELS = 4
                Select Case TaxCode
                    Case &H0
                        eventType = Translation.TranslateEventMessageMifare("Wrong Memory Access")
                    Case &H1
                        eventType = Translation.TranslateEventMessageMifare("Maximum SPS-Runtime exeeded")
                    Case &H2
                        eventType = Translation.TranslateEventMessageMifare("SPS argument out of range")
                    Case &H3
                        eventType = Translation.TranslateEventMessageMifare("Unknown Command")
                    Case &H4
                        eventType = Translation.TranslateEventMessageMifare("Wrong Parameter")
                    Case &H5
                        eventType = Translation.TranslateEventMessageMifare("CRC32 wrong")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' The prefix comes first. The known TaxCode values 0 to 5 append a status, and 6 and 7
            ' append the undefined-value text.
            Case &HD4% 'SPS Konfiguration
                EreignisNrELS = 189
                eventType = Translation.TranslateEventMessageMifare("SPS Konfiguration geändert") + dp_2l
                Select Case TaxCode
                    Case 0
                        eventType += Translation.TranslateEventMessageMifare("SPS deaktiviert")
                    Case 1
                        eventType += Translation.TranslateEventMessageMifare("SPS aktiviert")
                    Case 2
                        eventType += Translation.TranslateEventMessageMifare("SPS gespeichert")
                    Case 3
                        eventType += Translation.TranslateEventMessageMifare("SPS gelöscht")
                    Case 4
                        eventType += Translation.TranslateEventMessageMifare("SPS Header geändert")
                    Case 5
                        eventType += Translation.TranslateEventMessageMifare("Inkorrekte SPS-Interpreter-Version oder Objekt-ID")
                    Case Else
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            Case &HD5%
                EreignisNrELS = 210
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("RFNM (e.g. door open time expired)")
                    Case &H1
                        eventType = Translation.TranslateEventMessageMifare("RFNM Input 1")
                    Case &H2
                        eventType = Translation.TranslateEventMessageMifare("RFNM Input 2")
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' Number 0 is assigned directly here and is not a fallback; with TaxCode 0 the detail
            ' stays empty.
            Case &HD6%
                EreignisNrELS = 0
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            ' TaxCode 0 and 1 append the removed and mounted texts to the prefix, and the other
            ' values append the undefined-value text.
            Case &HD7%
                eventType = Translation.TranslateEventMessageMifare("Montage Knaufhülse") + dp_2l
                EreignisNrELS = 190
                Select Case TaxCode
                    Case 0
                        eventType += Translation.TranslateEventMessageMifare("Knauf demontiert")
                    Case 1
                        eventType += Translation.TranslateEventMessageMifare("Knauf montiert")
                    Case Else
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' &HD8 and &HD9 use nearly the same acknowledgment key, with a leading "+" here, but
            ' they differ in number: 80 for this event and 189 for the next.
            Case &HD8%
                EreignisNrELS = 80
                eventType = Translation.TranslateEventMessageMifare("+Alarm acknowledgment <RFNM>")
                If TaxCode <> 0 Then
                    eventType += dp_2l + using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            Case &HD9%
                EreignisNrELS = 189
                eventType = Translation.TranslateEventMessageMifare("Alarm acknowledgment <RFNM>")
                If TaxCode <> 0 Then
                    eventType += dp_2l + using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            Case &HDA%
                EreignisNrELS = 30
                If TaxCode <> 0 Then
                    eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            ' TaxCode 0 and 1 show two flag values: the first two timestamp characters, which are
            ' byte 7, and the hex text of srvc from byte 1. TaxCode 0 puts byte 7 first, and
            ' TaxCode 1 reverses the order. With b2 = &H23, TaxCode is 1 and srvc is 3.
            Case &HDB% 'Feature-Unlock
                EreignisNrELS = 189
                eventType = Translation.TranslateEventMessageMifare("Feature-Unlock") + dp_2l

                Select Case TaxCode
                    Case &H0
                        eventType += using2S(Translation.TranslateEventMessageMifare("Flags reseted: # -> #"), Mid(timeStamp, 1, 2), hex0(srvc, 2))
                    Case &H1
                        eventType += using2S(Translation.TranslateEventMessageMifare("Flags set: # -> #"), hex0(srvc, 2), Mid(timeStamp, 1, 2))
                    Case Else
                        ' This fallback passes only TaxCode into a one-place template, whereas
                        ' most branches pass b1 as well.
                        eventType += using1I(Translation.TranslateEventMessageMifare("<Undef. info value: #>"), TaxCode)
                End Select

            ' TaxCode 2, 3 and 4 fill the backup template with part numbers 0, 1 and 2, and 0 and
            ' 1 name the two reset variants.
            Case &HDC% 'Batterie-Reset / Backup
                EreignisNrELS = 18
                Select Case TaxCode
                    Case 0
                        eventType = pf_4r + Translation.TranslateEventMessageMifare("Batterie") + "-" + Translation.TranslateEventMessageMifare("Reset")
                    Case 1
                        eventType = pf_4r + Translation.TranslateEventMessageMifare("Batterie") + "-" + Translation.TranslateEventMessageMifare("Reset") + "-" + Translation.TranslateEventMessageMifare("Karte")
                    Case 2
                        eventType = using1I(Translation.TranslateEventMessageMifare("Backup (battery data part #)"), 0)
                    Case 3
                        eventType = using1I(Translation.TranslateEventMessageMifare("Backup (battery data part #)"), 1)
                    Case 4
                        eventType = using1I(Translation.TranslateEventMessageMifare("Backup (battery data part #)"), 2)
                    Case Else
                        eventType = using1I(Translation.TranslateEventMessageMifare("<Undef. info value: #>"), TaxCode)
                End Select

            ' TaxCode 0 to 3 become the level number, and 0 also adds a note in parentheses; 4 to
            ' 7 give the undefined-value text.
            Case &HDD% 'Batterie-Warnung 1-3
                EreignisNrELS = 19
                Select Case TaxCode
                    Case 0
                        eventType = using1I(Translation.TranslateEventMessageMifare("Stufe: #"), 0)
                        eventType += " (" + Translation.TranslateEventMessageMifare("Warnstufe zuvor deaktiviert") + ")"
                    Case 1
                        eventType = using1I(Translation.TranslateEventMessageMifare("Stufe: #"), 1)
                    Case 2
                        eventType = using1I(Translation.TranslateEventMessageMifare("Stufe: #"), 2)
                    Case 3
                        eventType = using1I(Translation.TranslateEventMessageMifare("Stufe: #"), 3)
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' &HDE, &HDF and &HE6 read TaxCode as a three-bit set over a1, a2 and a3: bit 0 adds
            ' a1, bit 1 adds a2 and bit 2 adds a3, joined by ", ". TaxCode 6 sets bits 1 and 2 and
            ' yields "a2, a3". TaxCode 0 sets no bit and replaces the whole text with the
            ' undefined-value text.
            Case &HDE%
                eventType = Translation.TranslateEventMessageMifare("SF1-")
                eventType += Translation.TranslateEventMessageMifare("Zeitzone geändert") + dp_2l
                EreignisNrELS = 189
                ' DelHdLR is applied to the two translated mode names but not to a3, and each name
                ' is used only when its bit is set.
                Dim a1 As String = DelHdLR(Translation.TranslateEventMessageMifare("<Ständig offen>"))
                Dim a2 As String = DelHdLR(Translation.TranslateEventMessageMifare("<Ständig geschlossen>"))
                Dim a3 As String = Translation.TranslateEventMessageMifare("Extra Kriterium")
                Select Case TaxCode
                    Case &H1
                        eventType += a1
                    Case &H2
                        eventType += a2
                    Case &H3
                        eventType += a1 + ", " + a2
                    Case &H4
                        eventType += a3
                    Case &H5
                        eventType += a1 + ", " + a3
                    Case &H6
                        eventType += a2 + ", " + a3
                    Case &H7
                        eventType += a1 + ", " + a2 + ", " + a3
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' This follows the same bit scheme as &HDE, with different names in a1 to a3.
            Case &HDF%
                eventType = Translation.TranslateEventMessageMifare("SF2-")
                eventType += Translation.TranslateEventMessageMifare("Zeitzone geändert") + dp_2l
                EreignisNrELS = 189
                Dim a1 As String = DelHdLR(Translation.TranslateEventMessageMifare("<4-Augen-Prinzip>"))
                Dim a2 As String = DelHdLR(Translation.TranslateEventMessageMifare("<Anti-Passback-Funktion>"))
                Dim a3 As String = Translation.TranslateEventMessageMifare("Office-Funktion")
                Select Case TaxCode
                    Case &H1
                        eventType += a1
                    Case &H2
                        eventType += a2
                    Case &H3
                        eventType += a1 + ", " + a2
                    Case &H4
                        eventType += a3
                    Case &H5
                        eventType += a1 + ", " + a3
                    Case &H6
                        eventType += a2 + ", " + a3
                    Case &H7
                        eventType += a1 + ", " + a2 + ", " + a3
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select


            ' TaxCode 1 clears the prefix and switches to number 166 with no detail, while the
            ' other values keep 189 and append to the prefix.
            Case &HE0%
                eventType = Translation.TranslateEventMessageMifare("Intell. Transp. in Blacklist suchen") + dp_2l
                EreignisNrELS = 189
                Select Case TaxCode
                    Case &H0
                        eventType += Translation.TranslateEventMessageMifare("Transp. gefunden (keine weitere Aktion)")
                    Case &H1
                        EreignisNrELS = 166
                        eventType = ""
                    Case Else
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' TaxCode 0 is the only known value here, and any other value gives an English prefix
            ' followed by the undefined-value text.
            Case &HE1%
                EreignisNrELS = 189
                If TaxCode = 0 Then
                    eventType = Translation.TranslateEventMessageMifare("Blackliste von Transp. gelesen und übernommen")
                Else
                    eventType = Translation.TranslateEventMessageMifare("Black list read from transponder") + dp_2l
                    eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            ' &HE2, &HE3 and &HE4 follow the same pattern as &HE1: TaxCode 0 has a text, and a
            ' nonzero value gets a prefix and the undefined-value text.
            Case &HE2% 'Einkuppelzeit
                EreignisNrELS = 30
                If TaxCode = 0 Then
                    eventType = Translation.TranslateEventMessageMifare("Einkuppelzeit")
                Else
                    eventType = Translation.TranslateEventMessageMifare("Couple time changed") + dp_2l
                    eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            Case &HE3%
                EreignisNrELS = 190
                If TaxCode = 0 Then
                    eventType = Format2(Translation.TranslateEventMessageMifare("Signalisierung"), Translation.TranslateEventMessageMifare("Aktiviert"))
                Else
                    eventType = Translation.TranslateEventMessageMifare("Signaling activated") + dp_2l
                    eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            Case &HE4%
                EreignisNrELS = 190
                If TaxCode = 0 Then
                    eventType = Format2(Translation.TranslateEventMessageMifare("Signalisierung"), Translation.TranslateEventMessageMifare("Deaktiviert"))
                Else
                    eventType = Translation.TranslateEventMessageMifare("Signaling deactivated") + dp_2l
                    eventType = eventType + using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            ' ".!" is appended after the translation call, so it is not part of the lookup key.
            Case &HE5%
                EreignisNrELS = 21
                If TaxCode = 0 Then
                    eventType = Translation.TranslateEventMessageMifare("Keine Verbindung") + ".!"
                Else
                    eventType = using2I("<Undef. info value: #.#>", b1, TaxCode)
                End If

            ' This follows the same bit scheme as &HDE, with the flip-flop, device and
            ' superordinate time-zone names as a1 to a3.
            Case &HE6%
                eventType = Translation.TranslateEventMessageMifare("SF3-")
                eventType += Translation.TranslateEventMessageMifare("Zeitzone geändert") + dp_2l
                EreignisNrELS = 189
                Dim a1 As String = Translation.TranslateEventMessageMifare("Flip-Flop-Funktion")
                Dim a2 As String = Translation.TranslateEventMessageMifare("Gerät")
                Dim a3 As String = Translation.TranslateEventMessageMifare("Übergeordnete Zeitzone <A>")
                Select Case TaxCode
                    Case &H1
                        eventType += a1
                    Case &H2
                        eventType += a2
                    Case &H3
                        eventType += a1 + ", " + a2
                    Case &H4
                        eventType += a3
                    Case &H5
                        eventType += a1 + ", " + a3
                    Case &H6
                        eventType += a2 + ", " + a3
                    Case &H7
                        eventType += a1 + ", " + a2 + ", " + a3
                    Case Else
                        eventType = using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' Events &HE7 to &HE9 start at 189, and the one TaxCode that names the changed ID
            ' switches to 30: value 0 for &HE7, and value 7 for &HE8 and &HE9.
            Case &HE7% 'Objekt-ID changed
                EreignisNrELS = 189
                If TaxCode = 0 Then
                    EreignisNrELS = 30
                    eventType = Translation.TranslateEventMessageMifare("Objekt-Kennung")
                Else
                    eventType = Translation.TranslateEventMessageMifare("Object-ID changed") + dp_2l
                    eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End If

            Case &HE8% 'Geräte-ID changed
                EreignisNrELS = 189
                Select Case TaxCode
                    Case 0
                        eventType = Translation.TranslateEventMessageMifare("Device-ID reader changed")
                    Case &H7
                        EreignisNrELS = 30
                        eventType = Translation.TranslateEventMessageMifare("Geräte-ID")
                    Case Else
                        eventType = Translation.TranslateEventMessageMifare("Device-ID changed") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select
            Case &HE9% 'Bereich-ID changed
                EreignisNrELS = 189
                Select Case TaxCode
                    Case &H0
                        eventType = Translation.TranslateEventMessageMifare("Area-ID reader changed")
                    Case &H7
                        EreignisNrELS = 30
                        eventType = Translation.TranslateEventMessageMifare("Bereich-ID")
                    Case Else
                        eventType = Translation.TranslateEventMessageMifare("Area-ID changed") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' The prefix set first survives only in Case Else. TaxCode 2 to 5 replace it with a
            ' bare status, with 2 and 3 under number 68 and 4 and 5 under 70.
            Case &HEB% 'Login/Logout Session
                eventType = Translation.TranslateEventMessageMifare("Login/Logout") + dp_2l
                Select Case TaxCode
                    Case &H2
                        EreignisNrELS = 68
                        eventType = AddHdLR(Translation.TranslateEventMessageMifare("OK"))
                    Case &H3
                        EreignisNrELS = 68
                        eventType = AddHdLR(Translation.TranslateEventMessageMifare("NOT OK.!"))
                    Case &H4
                        EreignisNrELS = 70
                        eventType = AddHdLR(Translation.TranslateEventMessageMifare("OK"))
                    Case &H5
                        EreignisNrELS = 70
                        eventType = AddHdLR(Translation.TranslateEventMessageMifare("Timeout"))
                    Case Else
                        EreignisNrELS = 189
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' TaxCode 1 and 2 give numbers 171 and 188 with no detail, and 4 gives 299 with a
            ' text. The other values report 189 with a prefix and the undefined-value text.
            Case &HED%
                Select Case TaxCode
                    Case &H1
                        EreignisNrELS = 171
                    Case &H2
                        EreignisNrELS = 188
                    Case &H4
                        eventType = Translation.TranslateEventMessageMifare("Zeitzonen-Tagespläne programmiert")
                        EreignisNrELS = 299
                    Case Else
                        EreignisNrELS = 189
                        eventType = Translation.TranslateEventMessageMifare("Vacations/holidays, timezones programmed") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' 189 is the base here. TaxCode 1 switches to 172 with no detail, 4 switches to 299
            ' with a text, and 2 keeps 189 with a text of its own.
            Case &HEE%
                EreignisNrELS = 189
                Select Case TaxCode
                    Case &H1
                        EreignisNrELS = 172
                    Case &H2
                        eventType = Translation.TranslateEventMessageMifare("Zeitzonen gelöscht")
                    Case &H4
                        eventType = Translation.TranslateEventMessageMifare("Zeitzonen-Tagespläne gelöscht")
                        EreignisNrELS = 299
                    Case Else
                        eventType = Translation.TranslateEventMessageMifare("Vacations/holidays, timezones deleted") + dp_2l
                        eventType += using2I(Translation.TranslateEventMessageMifare("<Undef. info value: #.#>"), b1, TaxCode)
                End Select

            ' For an unknown event code the detail is "0x", then the hex0 text of b1, a dash and
            ' TaxCode in decimal, so a TaxCode of 3 ends in "-3".
            Case Else
                eventType = "0x" & hex0(b1, 2) & "-" & CStr(TaxCode)
        End Select

        ' All branches except the early return under &H5F end here, so a step added at this point
        ' applies to every decoded event except that one.
        GetEventExtendedText = eventType
    End Function

    ''' <summary>
    ''' Shortens s to at most MaxChars characters and marks a cut with "..", keeping the first
    ''' MaxChars - 2 characters. A 100-character s with MaxChars 80 gives 78 characters plus "..",
    ''' exactly 80, while a 50-character s is returned unchanged.
    ''' </summary>
    Public Function StringMaxChars(s As String, MaxChars As Integer) As String
        Dim leng As Integer = Len(s)
        Dim s2 As String

        ' Len returns 0 for both an empty string and Nothing, so either one returns "" before
        ' MaxChars is checked.
        If leng = 0 Then
            Return ""
        End If

        ' Below 3 there is no room for a kept character plus the marker, so any non-empty s
        ' becomes "..", even one shorter than MaxChars.
        If MaxChars < 3 Then
            Return ".."
        End If

        ' A string of exactly MaxChars characters is not cut.
        If leng > MaxChars Then
            s2 = Mid(s, 1, MaxChars - 2)
            s2 += ".."
        Else
            s2 = s
        End If
        Return s2

    End Function

    ''' <summary>
    ''' Converts a minute count from a fixed base date into a local DateTime. The base is created
    ''' with DateTimeKind.Unspecified, and ToLocalTime treats such a value as UTC, so the result is
    ''' shifted by the local offset. Event &amp;H9D passes a value already multiplied by 5.
    ''' </summary>
    Private Function Build_GU(ByVal mx As Double) As DateTime
        Dim dt As New DateTime(1970, 1, 1, 0, 0, 0) ' EF_BaseDate
        ' A zero or negative count returns the base date itself, without the local conversion.
        If mx <= 0 Then Return dt
        ' AddMinutes keeps the fractional part of the Double, and a count that goes past
        ' DateTime.MaxValue throws ArgumentOutOfRangeException.
        dt = dt.AddMinutes(mx)
        Return dt.ToLocalTime
    End Function

End Module
