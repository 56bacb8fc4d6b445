' Programs one radio device from the stored database: it looks up the device record, stores fresh
' battery readings, then runs a fixed sequence of stages. The stages are database mode and ID
' data, firmware version, date/time and time zone, external readers, time zones, holidays and
' vacations, SPS parameters, event mode, authorisation list, blacklist, master card, event
' read-out and soft reset. Each stage sends its commands through ELSProtocol or MifareProtocol, as
' chosen by FUNCTIONS1.GetProtocolForDeviceType. Stages are nested so that each runs only if the
' global flag go is still True after a DoEvents call. Values fixed early (systemDBMode, ISEQUAL,
' DAT_bereit, TIMESOK, softResetRequired) steer later stages. RPL_Command is reused throughout as
' the reply or payload buffer.
Option Strict Off
Option Explicit On

Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports domcom

Partial Public Class OnebuttongoF
	Inherits System.Windows.Forms.Form
#Region "GO_FOR_RFDevice_PRO"
	''' <summary>
	''' Returns True only after the last stage finishes or when no device record exists. Every Exit
	''' Function on a failed command, on a protocol of None or on a cleared go leaves the default
	''' False.
	''' </summary>
	Private Function GO_FOR_RFDevice_PRO(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String) As Boolean

		' The record is found by the CURRENT_DEVICE_TYPE and CURRENT_DEVICE_NUMBER globals, not by
		' the DeviceTyp and DeviceSNr parameters that the protocol calls below use.
		Dim dataDevice As SOLTEDOR.ELS.Mobile.Objects.Device = SOLTEDOR.ELS.Mobile.Connectors.DeviceDBConnector.Find(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER)

		' A missing record is reported as text and counts as success (True), so the caller goes on
		' without programming this device.
		If dataDevice Is Nothing Then
			AppendText(AddHdLR(Translate("obgUnknown")) & vbNewLine)
			AppendText(Translate("obgNoDataForDevice") & vbNewLine)
			GO_FOR_RFDevice_PRO = True
			Exit Function
		End If

		Dim I As Integer
		Dim RPL_Command As String = ""
		Dim DAT_bereit As Boolean
		Dim rspMode As Byte
		Dim deviceDBMode As Byte
		Dim softResetRequired As Boolean
		Dim TIMESOK As Boolean
		Dim DBSysAccess As Integer
		Dim DBSysDevice As Integer
		Dim DBSysArea As Integer
		Dim DBSysPassword As Integer
		Dim ISEQUAL As Boolean
		Dim ACCEPTWITHFALSECHECKSUMME As Boolean

		Dim msgText As String
		Dim anzTransponder As Integer
		Dim startKit As Integer
		Dim Count5Kits As Integer

		' Shows the device as a two-digit type and an eight-digit number joined by a dot, followed
		' by the first 40 characters of its stored description with trailing spaces removed.
		msgText = hex0(CURRENT_DEVICE_TYPE, 2) & "." & hex0(CURRENT_DEVICE_NUMBER, 8)
		AppendText(AddChr34(msgText) & vbNewLine & vbNewLine)
		AppendText(Translate("Description") & ": ")
		AppendText(AddChr34(RTrim(Mid(dataDevice.Description, 1, 40))) & vbNewLine)

		' A two-element array starts as zeros. For device type "26" no battery query is made, so
		' both bytes stay 0: case Else is taken and, because 0 <= 2, InitialImage is shown.
		Dim BatteryData(1) As Byte
		If DeviceTyp <> "26" Then
			BatteryData = Me.GetBatteryData(DeviceTyp, DeviceSNr, DeviceDesc, False)
		End If
		' Byte 0 holds a warning level and byte 1 a level. Warning levels 1 to 3 select the error
		' image; otherwise a level of 2 or less selects InitialImage and anything higher selects
		' the normal image.
		Select Case BatteryData(0)
			Case 1, 2, 3
				picBatterie.Image = picBatterie2.ErrorImage
			Case Else
				If BatteryData(1) <= 2 Then
					picBatterie.Image = picBatterie2.InitialImage
				Else
					picBatterie.Image = picBatterie2.Image
				End If
		End Select
		picBatterie.Visible = True
		DoEvents()
		' The readings are saved on the device record before any programming starts. WarningLevel
		' is read again at the end to decide on the blinking battery warning.
		dataDevice.BatteryInfo.WarningLevel = BatteryData(0)
		dataDevice.Info.BatteryLevel = BatteryData(1)
		SOLTEDOR.ELS.Mobile.Connectors.DeviceDBConnector.Save(dataDevice)
		DoEvents()

		' From here on, each stage is nested one level deeper inside an If go check. Clearing go
		' between stages therefore skips everything that follows and returns False.
		If go Then
			' Any stored mode outside the range from Convenient to Intelligent is treated as
			' Convenient. The same clamp is applied to the system mode below, so both values can
			' be compared safely later.
			deviceDBMode = dataDevice.Info.DBMode
			Select Case deviceDBMode
				Case DbMode.Convenient To DbMode.Intelligent
					' tut
				Case Else
					deviceDBMode = DbMode.Convenient
			End Select

			' The system-wide database mode decides which ID data is written, whether the
			' 300-transponder limit applies and whether the Mifare blacklist is sent.
			Dim systemDBMode As Byte = DB_GetDbMode()

			Select Case systemDBMode
				Case DbMode.Convenient To DbMode.Intelligent
					' tut
				Case Else
					systemDBMode = DbMode.Convenient
			End Select

			' A false checksum is accepted only in Intelligent mode. The flag is passed on to the
			' ELS blacklist call, and together with ISEQUAL it gates the Mifare blacklist.
			ACCEPTWITHFALSECHECKSUMME = (systemDBMode = DbMode.Intelligent)

			DBSysAccess = dataDevice.Info.ObjectID
			DBSysDevice = dataDevice.Info.DeviceID
			DBSysArea = dataDevice.Info.AreaID
			DBSysPassword = dataDevice.Info.ObjectPassword

			' ISEQUAL is True only when both the device ID equals &HFFFF42 and the area ID equals
			' &HFFFF. It then forces the same path as Convenient mode and suppresses the
			' mode-mismatch warning.
			ISEQUAL = (DBSysDevice = &HFFFF42) And (DBSysArea = &HFFFF)

			' Convenient mode, or a device matching ISEQUAL, overwrites all four ID values with
			' fixed fill values before sending. Otherwise the device's own object, device, area
			' and password values are sent.
			If (systemDBMode = DbMode.Convenient) OrElse ISEQUAL Then
				DBSysAccess = &HFFFFFF 'LÖSCHEN
				DBSysDevice = &HFFFFFF 'LÖSCHEN
				DBSysArea = &HFFFF 'LÖSCHEN
				DBSysPassword = -1 'LÖSCHEN
				' The ID payload is four hex fields built with widths 6, 6, 4 and 8, in the order
				' access, device, area, password.
				msgText = hex0(DBSysAccess, 6) & hex0(DBSysDevice, 6) & hex0(DBSysArea, 4) & hex0(DBSysPassword, 8)

				' The protocol is looked up again before each command. A protocol of None leaves
				' the function with False at this point and at every later stage that checks for
				' it.
				Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
					Case CommunicationProtocol.None
						Exit Function
					Case CommunicationProtocol.ELS
						' ELS devices get response mode 0 in this branch, while the other branch
						' sends the system mode. Mifare devices skip the mode command and only log
						' it.
						If Not ELSProtocol.WriteRspMode(hex0(0, 2), DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
							Exit Function
						End If
					Case CommunicationProtocol.Mifare
						DisplayDebug("Mifare Command: H8 (SetTrspMode) Ignored!", True)
				End Select

				AppendText(Translate("txt_DBMODE") & ": " & Translate("txt_DBConv") & "... ")

				Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
					Case CommunicationProtocol.None
						Exit Function
					Case CommunicationProtocol.ELS
						If Not ELSProtocol.WriteIdData(msgText, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
							Exit Function
						End If
					Case CommunicationProtocol.Mifare
						' For Mifare the ID data goes into one SFDiv block: 12 fixed characters,
						' four copies of the area field, four copies of the device field, then
						' "000001". In this branch every field is "0000", so the block is 50
						' characters long.
						Dim data As String
						data = "00"
						data = data & "00"
						data = data & "56"
						data = data & "000000"
						Dim Convenientdata As String = "0000"
						Dim ConvenientKeydata As String = "0000"
						data = data & Convenientdata & Convenientdata & Convenientdata & Convenientdata
						data = data & ConvenientKeydata & ConvenientKeydata & ConvenientKeydata & ConvenientKeydata
						data = data & "000001"
						Dim TestLen As Integer = data.Length
						RPL_Command = MifareProtocol.Set_SFDivRead(DeviceTyp, DeviceSNr, DeviceDesc, data)
						If RPL_Command = "" Then
							DisplayDebug("Command: D6 (SetSFDiv) failed.!", True)
							AppendText(Translate("txtBadConnection") & vbNewLine)
							Exit Function
						End If
				End Select

				AppendText(Translate("obgOK") & vbNewLine)

			Else
				' The ID values are sent unchanged here, after the Convenient/ISEQUAL branch above
				' has been ruled out.
				msgText = hex0(DBSysAccess, 6) & hex0(DBSysDevice, 6) & hex0(DBSysArea, 4) & hex0(DBSysPassword, 8)

				Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
					Case CommunicationProtocol.None
						Exit Function
					Case CommunicationProtocol.ELS
						' ELS receives the clamped system mode as two hex digits. Only this branch
						' sets DAT_bereit, which later applies the stricter transponder limit.
						If Not ELSProtocol.WriteRspMode(hex0(systemDBMode, 2), DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
							Exit Function
						End If
					Case CommunicationProtocol.Mifare
						' Mifare RSPMode is ignored!
						DisplayDebug("Mifare Command: H8 (SetTrspMode) Ignored!", True)
				End Select

				If systemDBMode = DbMode.Indexed Then
					AppendText(Translate("txt_DBMODE") & ": " & Translate("txt_DBIndexed") & "... ")
				ElseIf systemDBMode = DbMode.Intelligent Then
					AppendText(Translate("txt_DBMODE") & ": " & Translate("txt_DBIntelligent") & "... ")
				End If

				Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
					Case CommunicationProtocol.None
						Exit Function
					Case CommunicationProtocol.ELS
						If Not ELSProtocol.WriteIdData(msgText, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
							Exit Function
						End If
					Case CommunicationProtocol.Mifare
						Dim data As String
						data = "00"
						data = data & "00"
						data = data & "56"
						data = data & "000000"
						' In this branch the Mifare block carries the real area and device values,
						' formatted by hex0LoHi with a width of 4, in place of the zero fields
						' used in Convenient mode.
						Dim Convenientdata As String = hex0LoHi(DBSysArea, 4)
						Dim ConvenientKeydata As String = hex0LoHi(DBSysDevice, 4)
						data = data & Convenientdata & Convenientdata & Convenientdata & Convenientdata
						data = data & ConvenientKeydata & ConvenientKeydata & ConvenientKeydata & ConvenientKeydata
						data = data & "000001"
						Dim TestLen As Integer = data.Length
						RPL_Command = MifareProtocol.Set_SFDivRead(DeviceTyp, DeviceSNr, DeviceDesc, data)
						If RPL_Command = "" Then
							DisplayDebug("Command: D6 (SetSFDiv) failed.!", True)
							AppendText(Translate("txtBadConnection") & vbNewLine)
							Exit Function
						End If
				End Select

				AppendText(Translate("obgOK") & vbNewLine)

				' DAT_bereit is True only in Indexed or Intelligent mode on a device that does not
				' match ISEQUAL. When it is set, more than 300 transponders abort the programming.
				DAT_bereit = True

			End If

			DoEvents()

			' Two display texts are built, one for the system mode and one for the device mode, so
			' the user can be warned when they differ.
			If go Then

				Dim DBModeKonventionell As String
				Select Case systemDBMode
					Case DbMode.Indexed
						DBModeKonventionell = Translate("txt_DBIndexed")
					Case DbMode.Intelligent
						DBModeKonventionell = Translate("txt_DBIntelligent")
					Case Else
						DBModeKonventionell = Translate("txt_DBConv")
				End Select
				' For device type "26" the device mode is taken from the system mode unless
				' ISEQUAL holds. The mismatch warning below can therefore never appear for that
				' type.
				If Not ISEQUAL AndAlso DeviceTyp = "26" Then
					deviceDBMode = systemDBMode
				End If
				Dim DBModeTür As String
				Select Case deviceDBMode
					Case DbMode.Indexed
						DBModeTür = Translate("txt_DBIndexed")
					Case DbMode.Intelligent
						DBModeTür = Translate("txt_DBIntelligent")
					Case Else
						DBModeTür = Translate("txt_DBConv")
				End Select

				' Example: a device stored as Convenient in an Intelligent system, not type "26"
				' and not ISEQUAL, gets the warning. A mismatch on an ISEQUAL device is not
				' reported.
				If (deviceDBMode <> systemDBMode) AndAlso Not ISEQUAL Then
					msgText = using2S("Warning: Device DbMode (#) is different from System DbMode (#).!", DBModeTür, DBModeKonventionell)
					AppendText(msgText & vbNewLine)
				End If

				Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
					Case CommunicationProtocol.None
						Exit Function
					Case CommunicationProtocol.ELS
						' An empty reply means the version query failed, and the function stops
						' with False.
						RPL_Command = ELSProtocol.GET_VERSION(DeviceTyp, DeviceSNr, DeviceDesc)
						If RPL_Command = "" Then
							DisplayDebug("Command: Q (GetVersion) failed.!", True)
							Exit Function
						End If
					Case CommunicationProtocol.Mifare
						RPL_Command = MifareProtocol.GET_VERSION(DeviceTyp, DeviceSNr, DeviceDesc)
						If RPL_Command = "" Then
							DisplayDebug("Command: Q (GetVersion) failed.!", True)
							Exit Function
						End If
				End Select

				Dim strVersionsnummer As String
				Dim VoqOverrideActive As Integer
				Dim VoqNewOverrideActive As Integer
				' Build_Version turns the raw reply into the version text that is shown and parsed
				' below.
				strVersionsnummer = Build_Version(RPL_Command, VoqOverrideActive, VoqNewOverrideActive)

				Dim versionsnummer As Integer
				Dim firmwareVersion As Byte

				' Characters 2 and 4 of the version text are joined into one number. For example,
				' digits "1" and "2" give "12".
				versionsnummer = valI(Mid(strVersionsnummer, 2, 1) & Mid(strVersionsnummer, 4, 1))
				' The number goes through Hex and back through valI with an "&H" prefix. Only the
				' low 8 bits are kept, so the value fits the Byte field stored in the extended
				' data.
				firmwareVersion = valI("&H" & Hex(versionsnummer)) And &HFF

				AppendText(Translate("txtFirmware") & ": " & AddChr34(strVersionsnummer) & vbNewLine)

				Dim devExtendedData As DeviceExtendedData = DeviceExtendedDataDBConnector.Load(dataDevice)

				' The extended record is written only when the stored firmware byte differs, which
				' avoids a save on each run.
				If devExtendedData.FirmwareVersion <> firmwareVersion Then
					devExtendedData.FirmwareVersion = firmwareVersion
					SOLTEDOR.ELS.Mobile.Connectors.DeviceExtendedDataDBConnector.Save(devExtendedData, dataDevice.DeviceType)
				End If

				DoEvents()

				If go Then

					Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
						Case CommunicationProtocol.None
							Exit Function
						Case CommunicationProtocol.ELS
							' The first argument True marks this as the initial read. A failed
							' read does not stop the function here; it only makes TIMESOK False.
							TIMESOK = ELSProtocol.ReadDeviceDateTime(True, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command)
						Case CommunicationProtocol.Mifare
							TIMESOK = MifareProtocol.ReadDeviceDateTime(True, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command)
					End Select

					' The result of the date/time read and the time zone comparison together
					' decide TIMESOK, and with it whether the date and time get
					' written.
					Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
						Case CommunicationProtocol.None
							Exit Function
						Case CommunicationProtocol.ELS
							TIMESOK = ELSProtocol.CompareDeviceTimeZone(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) AndAlso TIMESOK
						Case CommunicationProtocol.Mifare
							TIMESOK = MifareProtocol.CompareDeviceTimeZone(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) AndAlso TIMESOK
					End Select

					DoEvents()

					If go Then

						' Time zone info, date and time are written when date/time programming is
						' switched on, or when the read or the time zone comparison above failed.
						' A read-back follows to check the result.
						If PROGRAM_TIMEANDDATE OrElse Not TIMESOK Then

							' UTC time zone info is built once and sent before the clock is set,
							' so the date/time that follows is interpreted with the new zone.
							Dim UtcTimezoneInfo As String = Get_UTC_TimezoneInfo(False)

							Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
								Case CommunicationProtocol.None
									Exit Function
								Case CommunicationProtocol.ELS
									If Not ELSProtocol.SET_TZI(DeviceTyp, DeviceSNr, DeviceDesc, UtcTimezoneInfo) Then
										DisplayDebug("Command: 68 (SetTimeZoneInfo) failed.!", True)
										Exit Function
									End If
								Case CommunicationProtocol.Mifare
									If Not MifareProtocol.SET_TZI(DeviceTyp, DeviceSNr, DeviceDesc, UtcTimezoneInfo) Then
										DisplayDebug("Command: 68 (SetTimeZoneInfo) failed.!", True)
										Exit Function
									End If
							End Select

							Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
								Case CommunicationProtocol.None
									Exit Function
								Case CommunicationProtocol.ELS
									If Not ELSProtocol.SET_DATETIME(DeviceTyp, DeviceSNr, DeviceDesc) Then
										DisplayDebug("Command: D (SetDateTime) failed.!", True)
										AppendText(Translate("obgFailedTimDat") & vbNewLine)
										Exit Function
									End If
								Case CommunicationProtocol.Mifare
									If Not MifareProtocol.SET_DATETIME(DeviceTyp, DeviceSNr, DeviceDesc) Then
										DisplayDebug("Command: D (SetDateTime) failed.!", True)
										AppendText(Translate("obgFailedTimDat") & vbNewLine)
										Exit Function
									End If
							End Select

							' This read-back uses False as its first argument. Unlike the initial
							' read, a failure here aborts with a bad-connection message.
							Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
								Case CommunicationProtocol.None
									Exit Function
								Case CommunicationProtocol.ELS
									If Not ELSProtocol.ReadDeviceDateTime(False, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
										DisplayDebug("Command: E (GetDateTime) failed.!", True)
										AppendText(Translate("txtBadConnection") & vbNewLine)
										Exit Function
									End If
								Case CommunicationProtocol.Mifare
									If Not MifareProtocol.ReadDeviceDateTime(False, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
										DisplayDebug("Command: E (GetDateTime) failed.!", True)
										AppendText(Translate("txtBadConnection") & vbNewLine)
										Exit Function
									End If
							End Select

							DoEvents()

							If Not go Then
								Exit Function
							End If
						End If

						' Device type "26" gets its external reader table. The payload is built
						' from the stored reader slots but is sent only over Mifare; for ELS
						' nothing is sent.
						If DeviceTyp = "26" Then
							Dim Reader1SerialNumber As Integer
							Dim Reader1DeviceType As Byte
							Dim Reader2SerialNumber As Integer
							Dim Reader2DeviceType As Byte
							Dim Reader3SerialNumber As Integer
							Dim Reader3DeviceType As Byte
							Dim Reader1Count As Integer
							Dim Result As String
							Reader1SerialNumber = dataDevice.Info.Reader1SerialNumber
							Reader2SerialNumber = dataDevice.Info.Reader2SerialNumber
							Reader3SerialNumber = dataDevice.Info.Reader3SerialNumber
							Reader1DeviceType = dataDevice.Info.Reader1DeviceType
							Reader2DeviceType = dataDevice.Info.Reader2DeviceType
							Reader3DeviceType = dataDevice.Info.Reader3DeviceType

							RPL_Command = "00000000000000000000000000000000"

							Reader1Count = 0
							Result = ""

							' A serial number of 0 or -1 marks an empty slot, which is sent as ten
							' zeros. Each filled slot adds 1 to the count and contributes a
							' 2-digit type and an 8-digit serial.
							If Reader1SerialNumber <> 0 AndAlso Reader1SerialNumber <> -1 Then
								Reader1Count = Reader1Count + 1
								Result = hex0(Reader1DeviceType, 2) & hex0(Reader1SerialNumber, 8)
							Else
								Result = "0000000000"
							End If
							If Reader2SerialNumber <> 0 AndAlso Reader2SerialNumber <> -1 Then
								Reader1Count = Reader1Count + 1
								Result = Result & hex0(Reader2DeviceType, 2) & hex0(Reader2SerialNumber, 8)
							Else
								Result = Result & "0000000000"
							End If
							If Reader3SerialNumber <> 0 AndAlso Reader3SerialNumber <> -1 Then
								Reader1Count = Reader1Count + 1
								Result = Result & hex0(Reader3DeviceType, 2) & hex0(Reader3SerialNumber, 8)
							Else
								Result = Result & "0000000000"
							End If

							' Example: readers 1 and 3 set and reader 2 empty give "02", then
							' reader 1's ten characters, then "0000000000", then reader 3's ten
							' characters, 32 characters in all.
							RPL_Command = hex0(Reader1Count, 2) + Result

							Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
								Case CommunicationProtocol.Mifare
									If Not MifareProtocol.SET_ExtReader(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
										DisplayDebug("Command: E (SetExtReader) failed.!", True)
										AppendText(Translate("txtBadConnection") & vbNewLine)
										Exit Function
									End If
							End Select

						End If

						' The buffer is cleared so that the time zone and later commands do not
						' start from the reader payload.
						RPL_Command = ""

						If (PROGRAM_TIMEZONES = True) Then

							Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
								Case CommunicationProtocol.None
									Exit Function
								Case CommunicationProtocol.ELS
									If Not ELSProtocol.ProgrammTimeZones(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
										Exit Function
									End If
								Case CommunicationProtocol.Mifare
									If Not MifareProtocol.ProgrammTimeZones(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
										Exit Function
									End If
							End Select

						End If

						DoEvents()

						If go Then

							' recNo carries the next Mifare holiday record across the holiday and
							' vacation stages. The value -1 means the table has not been cleared
							' yet, and a -1 returned by either programming call is treated as a
							' failure.
							Dim recNo As Integer = -1
							If PROGRAM_HOLIDAYS = True Then
								Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
									Case CommunicationProtocol.None
										Exit Function
									Case CommunicationProtocol.ELS
										If Not ELSProtocol.ProgrammHolidays(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
											Exit Function
										End If
									Case CommunicationProtocol.Mifare
										' The Mifare holiday table is cleared only once, before
										' the first record is written. recNo then starts at 0.
										If recNo = -1 Then
											If Not MifareProtocol.ClearHolidays(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
												Exit Function
											End If
											recNo = 0
										End If
										' ProgrammHolidays returns the next free record number.
										' Vacations then continue from it in the same table
										' instead of clearing it again.
										recNo = MifareProtocol.ProgrammHolidays(recNo, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command)
										If recNo = -1 Then
											Exit Function
										End If
								End Select
							End If

							DoEvents()

							If go Then

								If (PROGRAM_VACATIONS = True) Then

									Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
										Case CommunicationProtocol.None
											Exit Function
										Case CommunicationProtocol.ELS
											If Not ELSProtocol.ProgrammVacations(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
												Exit Function
											End If
										Case CommunicationProtocol.Mifare
											' If holidays were not programmed, recNo is still -1
											' and the table is cleared here. After holidays it
											' already holds the next record, so the holiday
											' entries are kept.
											If recNo = -1 Then
												If Not MifareProtocol.ClearHolidays(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
													Exit Function
												End If
												recNo = 0
											End If
											' Vacation records are appended from recNo. A returned
											' -1 stops the programming with False.
											recNo = MifareProtocol.ProgrammVacations(recNo, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command)
											If recNo = -1 Then
												Exit Function
											End If
									End Select

								End If

								DoEvents()

								If go Then

									If PROGRAM_SPS Then

										Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
											Case CommunicationProtocol.None
												Exit Function
											Case CommunicationProtocol.ELS
												' Both SPS calls receive the device record, its
												' extended data and softResetRequired. The final
												' soft reset depends on that flag.
												If Not ProgrammSPSParameters_ELS(dataDevice, devExtendedData, softResetRequired, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
													Exit Function
												End If
											Case CommunicationProtocol.Mifare
												If Not ProgrammSPSParameters_Mifare(dataDevice, devExtendedData, softResetRequired, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
													Exit Function
												End If
										End Select

									End If

									DoEvents()

									If go Then

										' The event mode is read only when event reading is
										' enabled. A protocol of None gives mode 0 here instead of
										' leaving the function.
										If READ_EVENTS Then
											Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
												Case CommunicationProtocol.ELS
													rspMode = ReadEventMode_ELS(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command)
												Case CommunicationProtocol.Mifare
													rspMode = ReadEventMode_Mifare(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command)
												Case CommunicationProtocol.None
													rspMode = 0
											End Select
										End If

										msgText = Translate("txt_EVTXMODE") & ": "
										' Modes 1 and 2 are shown as level 1 or level 2. Any other
										' value, including the initial 0 when events are not read,
										' is shown as "No".
										Select Case rspMode
											Case 1
												msgText = msgText & using1I(Translate("txt_EVTXMODE_Level"), 1)
											Case 2
												msgText = msgText & using1I(Translate("txt_EVTXMODE_Level"), 2)
											Case Else
												msgText = msgText & Translate("txtNo")
										End Select
										AppendText(msgText & vbNewLine)

										DoEvents()

										If go Then

											If FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp) = CommunicationProtocol.Mifare Then
												RPL_Command = MifareProtocol.Get_SFDivRead(DeviceTyp, DeviceSNr, DeviceDesc)
												' Replies shorter than 6 characters are rejected
												' before the block is rebuilt. Substring(0, 4) and
												' Substring(6) below need at least that many
												' characters.
												If Len(RPL_Command) < 6 Then
													DisplayDebug("Command: (GetSFDiv) failed.!", True)
													AppendText(Translate("txtBadConnection") & vbNewLine)
													Exit Function
												End If
												' Replaces the third byte (hex characters 4-5) with
												' 56, the value written with the ID data above, and
												' keeps the rest of the block as read. This runs for
												' Mifare only.
												RPL_Command = RPL_Command.Substring(0, 4) & "56" & RPL_Command.Substring(6)
												If MifareProtocol.Set_SFDivRead(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) = "" Then
													DisplayDebug("Command: D6 (SetSFDiv) failed.!", True)
													AppendText(Translate("txtBadConnection") & vbNewLine)
													Exit Function
												End If
											End If

											If PROGRAM_TRANSPONDERS Then

												StatusBar(0.0)
												Pause(100)

												AppendText(Translate("obgTrdSearch") & vbNewLine)
												Dim trsCount As Integer = 0

												Call TIME_PASSED(0)

												Dim currentTransponder As Objects.Transponder
												Dim currentLockPlan As Objects.LockPlan

												' Every transponder ID from 0 to 2999 is checked. An
												' ID is collected only when both the transponder and
												' a lock plan for this device and ID exist.
												For I = 0 To 2999 'PROGRAMMIERFALLE!!!
													currentTransponder = TransponderDBConnector.Load(I)
													If currentTransponder IsNot Nothing Then
														' The lock plan is looked up by the device's
														' database ID and the transponder index. A missing
														' plan means the transponder has no access to this
														' device and is skipped.
														currentLockPlan = LockPlanDBConnector.Load(dataDevice.ID, I)
														If currentLockPlan IsNot Nothing Then
															' lockplan für dieses transponder/device combination gefunden!!!
															sortTRD(trsCount) = hex0(CInt(currentTransponder.TransponderType), 2) & hex0(currentTransponder.TransponderUID, 8)
															sortID(trsCount) = I
															trsCount = trsCount + 1
														End If
													End If

													' display STATUSBAR
													If TIME_PASSED(800) > 0 Then
														' Progress is updated at most when TIME_PASSED(800)
														' reports elapsed time, and is scaled over the 3000
														' IDs checked.
														StatusBar(I / 3000.0#)
													End If

												Next I

												' In Indexed or Intelligent mode (DAT_bereit) more
												' than 300 matching transponders abort before
												' anything on the device is deleted. A count of 301,
												' for example, is logged and stops with False.
												If DAT_bereit And trsCount > 300 Then
													AppendText(Translate("obgTooManyTransponders300") & " " & CStr(trsCount))
													Dim pdaLog As String = "OBG: too many transponders (" & CStr(trsCount) & ") for this device! [0057]"
													DLL_DECLARES.PDA_log(pdaLog)
													Exit Function
												End If
												' The second limit applies in every mode and is also
												' checked before the delete, so an oversized list
												' never wipes the device.
												If trsCount > 3000 Then
													AppendText(Translate("obgTooManyTransponders3000") & " " & CStr(trsCount))
													Dim pdaLog As String = "OBG: too many transponders (" & CStr(trsCount) & ") for this device! [0057]"
													DLL_DECLARES.PDA_log(pdaLog)
													Exit Function
												End If
												' Existing authorisations on the device are deleted
												' once the limits above have passed, before the new
												' list is built, so a failure after this leaves the
												' device without authorisations.
												Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
													Case CommunicationProtocol.None
														Exit Function
													Case CommunicationProtocol.ELS
														If Not ELSProtocol.ProgrammDeleteAuthorizations(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
															Exit Function
														End If
													Case CommunicationProtocol.Mifare
														If Not MifareProtocol.ProgrammDeleteAuthorizations(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
															Exit Function
														End If
												End Select
												StatusBar(1.0)
												Pause(100)
												StatusBar(0.0)
												Pause(100)

												AppendText(Translate("obgTrdSort") & "..." & vbNewLine)
												DoEvents()
												' LSort_PROTECTOR is called over entries 0 to
												' trsCount - 1; with no matches this is (0, -1). The
												' loops below read sortID in the resulting order, so
												' slot numbers follow that order.
												LSort_PROTECTOR(0, trsCount - 1)

												Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
													Case CommunicationProtocol.None
														Exit Function
													Case CommunicationProtocol.ELS
														Dim TWVonD As Double
														Dim TWBisD As Double
														Dim TWVon As String
														Dim TWBis As String
														Dim TWVACCESS As Integer
														Dim NewTRSAccess As Integer
														Dim TRSByte20 As Byte
														AppendText(Translate("txtTransponders") & "... ")
														StatusBar(0.0)
														Pause(100)
														' The domcom4 buffers are sized for a single device
														' holding trsCount keys before the slots are filled.
														' Slot numbers are 1-based (I + 1).
														domcom.domcom4.DeviceCount = 1

														domcom.domcom4.KeyCount = trsCount

														' Each matching entry re-loads its lock plan and
														' transponder by sortID, because only the index and
														' sort key were kept from the scan.
														domcom.domcom4.Set_DevKeyCntBuf(1, trsCount)
														For I = 0 To trsCount - 1
															' lockplan für dieses transponder device combination gefunden
															currentLockPlan = LockPlanDBConnector.Load(dataDevice.ID, sortID(I))

															If currentLockPlan IsNot Nothing Then
																' transponder für dieses devices gefunden
																currentTransponder = TransponderDBConnector.Load(sortID(I))

																' Transponders whose type is 255 or higher are left
																' out of the buffer and are not counted in
																' anzTransponder.
																If CInt(currentTransponder.TransponderType) < 255 Then
																	' Validity start and end are formatted as
																	' year-month-day hour:minute text with zero padding,
																	' then converted to doubles by
																	' ShortDateTimeDbToDouble for the key buffer.
																	TWVon = str0(currentTransponder.ValidFrom.Year, 4, False) & "-" & str0(currentTransponder.ValidFrom.Month, 2, False) & "-" & str0(currentTransponder.ValidFrom.Day, 2, False)
																	TWVon = TWVon & " " & str0(currentTransponder.ValidFrom.Hour, 2, False) & ":" & str0(currentTransponder.ValidFrom.Minute, 2, False)
																	TWVonD = ShortDateTimeDbToDouble(TWVon)
																	TWBis = str0(currentTransponder.ValidTo.Year, 4, False) & "-" & str0(currentTransponder.ValidTo.Month, 2, False) & "-" & str0(currentTransponder.ValidTo.Day, 2, False)
																	TWBis = TWBis & " " & str0(currentTransponder.ValidTo.Hour, 2, False) & ":" & str0(currentTransponder.ValidTo.Minute, 2, False)
																	TWBisD = ShortDateTimeDbToDouble(TWBis)
																	' Permanently closed sets bit 30 (&H40000000) and
																	' permanently open sets bit 31. As an Integer,
																	' &H80000000 is the negative value with only the
																	' sign bit set. Other modes send 0.
																	Select Case currentTransponder.TransponderAccessMode
																		Case TransponderAccessMode.PermanentlyClose
																			NewTRSAccess = &H40000000 'Permanently closed
																		Case TransponderAccessMode.PermanentlyOpen
																			NewTRSAccess = &H80000000 'Permanently opened
																		Case Else
																			NewTRSAccess = 0
																	End Select
																	' SPS3 from the lock plan is sent as the access
																	' value, and the validation mode becomes the per-key
																	' mode byte. For HITAGS that byte is forced to 0.
																	TWVACCESS = currentLockPlan.SPS3
																	TRSByte20 = CByte(currentTransponder.TransponderValidationMode)
																	If currentTransponder.TransponderType = TransponderType.HITAGS Then ' HITAGS
																		TRSByte20 = 0 ' keine tc2521 authentifizierung
																	End If

																	' Device type 71 chooses the mode byte per
																	' transponder type: HITAG2 (type 0) uses 1, 255 or 0
																	' depending on the encryption mode, HITAGS uses 1 or
																	' 0, EM1 and EM2 use 255, and other types use the
																	' validation byte.
																	If dataDevice.DeviceType = 71 Then 'zetron
																		'Wegen PROM bug bei HITAG2 muss die
																		'1 stelle des TrsType==255 sein.
																		'(kommt durch PROM funktion beim schreiben)
																		'ansonsten knallt das gerät bei valid transponder um.
																		'------------------------------------------------------------
																		If CInt(currentTransponder.TransponderType) = 0 Then    ' HITAG2
																			If currentTransponder.TransponderEncryptionMode = TransponderEncryptionMode.Crypt Then
																				domcom.domcom4.Set_KeyBuf_OEM(1, I + 1, CByte(1), TWVonD, TWBisD, TWVACCESS, NewTRSAccess)
																			ElseIf currentTransponder.TransponderEncryptionMode = TransponderEncryptionMode.Any Then
																				domcom.domcom4.Set_KeyBuf_OEM(1, I + 1, CByte(255), TWVonD, TWBisD, TWVACCESS, NewTRSAccess)
																			Else
																				domcom.domcom4.Set_KeyBuf_OEM(1, I + 1, CByte(0), TWVonD, TWBisD, TWVACCESS, NewTRSAccess)
																			End If
																		ElseIf currentTransponder.TransponderType = TransponderType.HITAGS Then    ' HITAG2 Special
																			If currentTransponder.TransponderEncryptionMode = TransponderEncryptionMode.Crypt Then
																				domcom.domcom4.Set_KeyBuf_OEM(1, I + 1, CByte(1), TWVonD, TWBisD, TWVACCESS, NewTRSAccess)
																			Else
																				domcom.domcom4.Set_KeyBuf_OEM(1, I + 1, CByte(0), TWVonD, TWBisD, TWVACCESS, NewTRSAccess)
																			End If
																		ElseIf currentTransponder.TransponderType = TransponderType.EM1 Then
																			domcom.domcom4.Set_KeyBuf_OEM(1, I + 1, CByte(255), TWVonD, TWBisD, TWVACCESS, NewTRSAccess)
																		ElseIf currentTransponder.TransponderType = TransponderType.EM2 Then
																			domcom.domcom4.Set_KeyBuf_OEM(1, I + 1, CByte(255), TWVonD, TWBisD, TWVACCESS, NewTRSAccess)
																		Else
																			domcom.domcom4.Set_KeyBuf_OEM(1, I + 1, TRSByte20, TWVonD, TWBisD, TWVACCESS, NewTRSAccess)
																		End If
																	Else
																		domcom.domcom4.Set_KeyBuf_OEM(1, I + 1, TRSByte20, TWVonD, TWBisD, TWVACCESS, NewTRSAccess)
																	End If

																	' On every device type except 75, a HITAGS slot is
																	' written a second time with 1 for Crypt and 255
																	' otherwise. Example: on type 71 a non-Crypt HITAGS
																	' is first written with 0 and then again with 255.
																	If dataDevice.DeviceType <> 75 Then ' exkl. poseidon
																		If currentTransponder.TransponderType = TransponderType.HITAGS Then ' HITAG2 Special
																			If currentTransponder.TransponderEncryptionMode = TransponderEncryptionMode.Crypt Then
																				domcom.domcom4.Set_KeyBuf_OEM(1, I + 1, CByte(1), TWVonD, TWBisD, TWVACCESS, NewTRSAccess)
																			Else
																				domcom.domcom4.Set_KeyBuf_OEM(1, I + 1, CByte(255), TWVonD, TWBisD, TWVACCESS, NewTRSAccess)
																			End If
																		End If
																	End If
																	' The type, UID and lock-plan time zone are stored
																	' in the same slot through Set_KeyBuf, separately
																	' from the OEM values above.
																	domcom.domcom4.Set_KeyBuf(1, I + 1, CByte(currentTransponder.TransponderType), currentTransponder.TransponderUID, currentLockPlan.TimeZone)

																	anzTransponder = anzTransponder + 1
																	' A new group of five starts at the 1st, 6th, 11th
																	' and so on written transponder. Example: 12
																	' transponders give 3 groups, which are passed to
																	' ProgrammAuthorizations.
																	If (anzTransponder Mod 5) = 1 Then
																		Count5Kits = Count5Kits + 1
																	End If
																End If
															End If

															' display STATUSBAR
															If (I Mod 40) = 0 Then
																StatusBar(I / trsCount)
																DoEvents()
																If Not go Then
																	Exit Function
																End If
															End If
														Next I
														StatusBar(1.0)
														Pause(100)

														' startKit is never assigned in this method and is
														' passed as 0. The call receives the group count;
														' the keys themselves were filled into the domcom4
														' buffers above.
														If Not ELSProtocol.ProgrammAuthorizations(startKit, Count5Kits, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
															Exit Function
														End If

														AppendText(Translate("obgOK") & "." & vbNewLine)
														AppendText(CStr(anzTransponder) & " " & Translate("obgTranspondersWritten") & vbNewLine)

														StatusBar(1.0)
														Pause(100)

													Case CommunicationProtocol.Mifare
														Dim count As Integer = 0
														' transponderList is not declared in this method. It
														' is re-created with 3000 entries, only the first
														' count are filled, and ProgrammAuthorizations
														' receives just count.
														transponderList = New DatasetAuthorisation(2999) {}

														AppendText(Translate("txtTransponders") & "... ")
														StatusBar(0.0)
														Pause(100)

														For I = 0 To (trsCount - 1)
															currentLockPlan = LockPlanDBConnector.Load(dataDevice.ID, sortID(I))

															If currentLockPlan IsNot Nothing Then
																currentTransponder = TransponderDBConnector.Load(sortID(I))

																If CInt(currentTransponder.TransponderType) < 255 Then
																	Dim trs As New DatasetAuthorisation

																	trs.TransponderType = currentTransponder.TransponderType
																	trs.TransponderSerialNumber = Converter.GetELSMobileTransponderUIDAsByteArray(currentTransponder.TransponderUID)
																	trs.ValidFrom = currentTransponder.ValidFrom
																	trs.ValidTo = currentTransponder.ValidTo
																	trs.WeeklySchedule = currentLockPlan.TimeZone

																	' For HITAG1 the special-function byte comes from
																	' the HITAG1 validation mode. Every other type uses
																	' the access mode.
																	Select Case trs.TransponderType
																		Case TransponderType.HITAG1
																			trs.SpecialFunction = CByte(currentTransponder.HITAG1ValidationMode)
																		Case Else
																			trs.SpecialFunction = CByte(currentTransponder.TransponderAccessMode)
																	End Select

																	trs.SPSBits = currentLockPlan.SPS3
																	trs.SPSByte2 = 0
																	trs.SPSByte3 = 0

																	' The transponder mode is set only for HITAG2 and
																	' HITAGS, from the encryption mode. Other types keep
																	' the new dataset's default.
																	Select Case currentTransponder.TransponderType
																		Case TransponderType.HITAG2
																			trs.TransponderMode = CByte(currentTransponder.TransponderEncryptionMode)
																		Case TransponderType.HITAGS
																			trs.TransponderMode = CByte(currentTransponder.TransponderEncryptionMode)
																	End Select

																	' count advances only for included transponders, so
																	' the list has no gaps even when some sorted entries
																	' are skipped.
																	transponderList(count) = trs

																	count = count + 1
																End If
															End If

															If (I Mod 40) = 0 Then
																StatusBar(I / trsCount)
																DoEvents()

																If Not go Then
																	Exit Function
																End If
															End If

														Next I

														StatusBar(1.0)
														Pause(100)

														' The authorisation list goes to the device only
														' after the whole list is built. Leaving the loop
														' early on go returns before anything is sent.
														If Not MifareProtocol.ProgrammAuthorizations(count, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
															Exit Function
														End If

														AppendText(Translate("obgOK") & "." & vbNewLine)
														AppendText(CStr(count) & " " & Translate("obgTranspondersWritten") & vbNewLine)

														StatusBar(1.0)
														Pause(100)

												End Select

											End If

											DoEvents()

											If go Then

												If PROGRAM_TRANSPONDERS Then
													Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
														Case CommunicationProtocol.None
															Exit Function
														Case CommunicationProtocol.ELS
															' ELS receives the checksum and ISEQUAL flags and
															' the go flag and handles its blacklist entirely
															' inside the protocol call.
															If Not ELSProtocol.ProgrammBlackList_ELS(ACCEPTWITHFALSECHECKSUMME, ISEQUAL, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command, go) Then 'NEWCRYPT ST05
																Exit Function
															End If
														Case CommunicationProtocol.Mifare
															' The Mifare blacklist is sent only when the system
															' is in Intelligent mode and the device does not
															' match ISEQUAL. Otherwise this step is skipped
															' without a command.
															If (ACCEPTWITHFALSECHECKSUMME = True) AndAlso (ISEQUAL = False) Then

																blacklistTransponder = New DatasetBlacklistEntry(1999) {}

																Dim count As Integer = 0
																Dim x As Integer

																AppendText(Translate("txt_ProgBlackList") & " ")
																StatusBar(0.0)
																Pause(100)

																' Blacklist entries are read in 130 batches,
																' numbered 0 to 129, into an array of 2000 entries.
																' count is the number of entries actually filled.
																For x = 0 To 129

																	Dim currentBlacklist As Objects.Transponder() = SOLTEDOR.ELS.Mobile.BlacklistDBConnector.LoadBlacklistTransponder20(x)

																	For Each blacklistElement As SOLTEDOR.ELS.Mobile.Objects.Transponder In currentBlacklist

																		' Entries with a type of 0 or a UID of 0 are
																		' skipped, so empty blacklist records are never
																		' sent.
																		If ((CInt(blacklistElement.TransponderType) <> &H0) And (blacklistElement.TransponderUID <> &H0)) Then

																			Dim dbt As New DatasetBlacklistEntry

																			dbt.TransponderType = blacklistElement.TransponderType
																			dbt.TransponderSerialNumber = Converter.GetELSMobileTransponderUIDAsByteArray(blacklistElement.TransponderUID)

																			blacklistTransponder(count) = dbt

																			count = count + 1

																		End If

																	Next

																Next x

																AppendText("(" & CStr(count) & ") " & Translate("obgOK") & vbNewLine)

																' count is reported to the user before sending. The
																' call receives only the count and ISEQUAL; the
																' entries are in blacklistTransponder.
																If Not MifareProtocol.ProgrammBlackList_Mifare(count, ISEQUAL, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
																	Exit Function
																End If

															End If
													End Select
												End If

												DoEvents()

												If go Then

													Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
														Case CommunicationProtocol.None
															Exit Function
														Case CommunicationProtocol.Mifare

															' Ten special-transponder slots are sent to Mifare
															' devices, and only slot 0 can be filled here. The
															' device is looked up again from the DeviceTyp and
															' DeviceSNr parameters parsed from hex.
															spezialTransponderList = New SpezialTransponder(9) {}

															Dim masterCardData As MasterCard = Nothing
															Dim ExtendedData = DeviceExtendedDataExtensionsDBConnector.Load(DeviceDBConnector.Find(valHexStrB(DeviceTyp), valHexStrI(DeviceSNr)))

															' Indexes 200 to 209 select the new master-card
															' table with the index minus 200, so 203 loads entry
															' 3. Any other index is passed to the older table
															' unchanged.
															If (ExtendedData.MultiMasterCardIndex >= 200) AndAlso (ExtendedData.MultiMasterCardIndex <= 209) Then
																masterCardData = NewMultiMasterCardDBConnector.Load(ExtendedData.MultiMasterCardIndex - 200)
															Else
																masterCardData = MultiMasterCardDBConnector.Load(ExtendedData.MultiMasterCardIndex)
															End If

															If masterCardData IsNot Nothing Then
																If (masterCardData.SpezialTransponderType = SpezialTransponderTypeMifare.MasterCard) Then
																	spezialTransponderList(0) = masterCardData
																End If
															End If

															' The list is sent even when no master card was
															' found or its type is not MasterCard; slot 0 then
															' stays empty.
															If Not MifareProtocol.SET_SpezialTransponder(spezialTransponderList, DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
																Exit Function
															End If
													End Select

													DoEvents()

													If go Then
														If READ_EVENTS Then
															Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
																Case CommunicationProtocol.None
																	Exit Function
																Case CommunicationProtocol.ELS
																	' Events are read last, after all programming, and
																	' only when event reading is enabled.
																	If Not ELSProtocol.ReadEvents(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
																		Exit Function
																	End If
																Case CommunicationProtocol.Mifare
																	If Not MifareProtocol.ReadEvents(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
																		Exit Function
																	End If
															End Select
														End If

														DoEvents()
														' softResetRequired can change only through the SPS parameter
														' calls. When PROGRAM_SPS is off it stays False and
														' no soft reset is sent.
														If (softResetRequired = True) Then

															Select Case FUNCTIONS1.GetProtocolForDeviceType(DeviceTyp)
																Case CommunicationProtocol.None
																	Exit Function
																Case CommunicationProtocol.ELS
																	If Not ELSProtocol.SoftReset(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
																		DisplayDebug("Command: H8 (SetTrspMode) failed.!", True)
																		Exit Function
																	End If
																Case CommunicationProtocol.Mifare
																	If Not MifareProtocol.SoftReset(DeviceTyp, DeviceSNr, DeviceDesc, RPL_Command) Then
																		DisplayDebug("Command: H8 (SetTrspMode) failed.!", True)
																		Exit Function
																	End If
															End Select

														End If

														'*** OBG Status delete ***
														ToDoElementDBConnector.Delete(dataDevice, ToDoElementState.PCWROTEDATA)

														' Warning for low batterie voltage!
														If dataDevice.BatteryInfo.WarningLevel > 0 Then
															' The battery image is hidden and shown five times,
															' about 600 ms per cycle, before the critical
															' message shows the stored warning level.
															For I = 1 To 5
																Sleep(300)
																picBatterie.Visible = False
																DoEvents()
																Sleep(300)
																picBatterie.Visible = True
																DoEvents()
															Next I
															Call MsgBox1(Translate("txt_Protector") & " " & Translate("txtBatteryWarning") & ": " & CStr(dataDevice.BatteryInfo.WarningLevel), MsgBoxStyle.Critical, "")
														End If

														' UTC-TIMEZONE Check and Info
														If Not TIMESOK Then
															' This notice appears only when the initial time
															' read or the zone comparison failed. It uses the
															' whole hours of the local UTC offset, so an offset
															' of 0:30 counts as 0 and shows nothing.
															Dim localTimeZone As TimeZone = TimeZone.CurrentTimeZone
															Dim DLT As String = localTimeZone.DaylightName
															Dim OFFSET As TimeSpan = localTimeZone.GetUtcOffset(Now)
															Dim utcHOURS As Integer = OFFSET.Hours
															If utcHOURS <> 0 Then
																msgText = using1S(Translate("txt_Exclamation") & ": " & Translate("txt_UTCInfo1"), DLT) & vbNewLine & vbNewLine
																msgText = msgText & using1I(Translate("txt_UTCInfo2"), utcHOURS)
																MsgBox1(msgText, MsgBoxStyle.Information, "")
															End If
														End If

														' Reaching this line means every enabled stage
														' succeeded and go stayed True. It is the only
														' success result apart from the missing-record case
														' at the start.
														GO_FOR_RFDevice_PRO = True

													End If

												End If

											End If

										End If

									End If

								End If

							End If

						End If

					End If

				End If

			End If

		End If

	End Function
#End Region
End Class
