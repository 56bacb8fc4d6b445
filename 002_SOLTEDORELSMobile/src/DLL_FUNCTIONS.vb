' Seeds an empty device database with demo devices and transponders, asks for the database
' password, checks stored devices, transponders and event lists against the supported types, and
' saves by closing the database. create_demo_data depends on DB_DeviceCount, which scans device
' slots 0 to 199, and does nothing if any device is already stored. Check_Database makes three
' passes in a fixed order: device slots, transponder slots, then the event device lists. An
' unsupported entry is deleted only after the user confirms it, and the first refusal or failed
' delete ends the whole check. LG_GR chooses German over English for every message shown.
Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Connectors

Module DLL_FUNCTIONS
''' <summary>
''' Private and assigned nowhere else in this module, so it stays True and DB_Save always takes its
''' closing branch.
''' </summary>
Private SaveOnAnyCall As Boolean = True

''' <summary>
''' Writes one set of demo records through the DB connectors, showing progress in statusF with an
''' hourglass cursor. It runs only when DB_DeviceCount finds no device in slots 0 to 199.
''' </summary>
Public Sub create_demo_data()
    ' Any stored device in slots 0 to 199 ends the routine, so existing data is never mixed with
    ' demo records.
    If DB_DeviceCount() > 0 Then
        Exit Sub
    End If

    ScreenMousePointer = MousePtr.Hourglass
    statusF.PowerOn()
    statusF.AddMsg(If(LG_GR, "Demo Daten werden erzeugt ...", "Creating demo data ..."))
    statusF.AddMsg(If(LG_GR, "Demo-Geräte werden erzeugt ...", "Creating dummy devices ..."))

    ' Each later device adds CInt(Rnd() * 1000) to the running serial. Rnd is below 1, so the step
    ' is 0 to 1000: for example, 0.4567 gives 456.7, which rounds to 457. Serials therefore never
    ' decrease, but a step of 0 repeats the previous serial.
    Dim Serial As Integer = &HF0120000
    Serial = Serial + CInt(Rnd() * 1000)

    Dim demoDevice As Device
    ' The Space(40) padding keeps at least 40 characters after the name, and Check_Database shows
    ' the first 40 characters with trailing blanks removed.
    demoDevice = Device.Create(21, Serial, "ELS-P" & Space(40), Nothing)
    ' Types 21, 50 and 52 get EEPROMType 3, and only type 21 gets a reader (ReaderCount 1).
    demoDevice.Info.EEPROMType = 3
    demoDevice.Info.ReaderCount = 1
    DeviceDBConnector.Save(demoDevice)

    Serial = Serial + CInt(Rnd() * 1000)
    demoDevice = Device.Create(50, Serial, "ELS AccessManager 32" & Space(40), Nothing)
    demoDevice.Info.EEPROMType = 3
    demoDevice.Info.ReaderCount = 0
    DeviceDBConnector.Save(demoDevice)

    Serial = Serial + CInt(Rnd() * 1000)
    demoDevice = Device.Create(52, Serial, "ELS AccessManager 34" & Space(40), Nothing)
    demoDevice.Info.EEPROMType = 3
    demoDevice.Info.ReaderCount = 0
    DeviceDBConnector.Save(demoDevice)

    Serial = Serial + CInt(Rnd() * 1000)
    demoDevice = Device.Create(54, Serial, "ELS AccessManager 36" & Space(40), Nothing)

    Serial = Serial + CInt(Rnd() * 1000)
    ' This and the later names come from Translation, so they follow the UI language instead of
    ' being fixed text.
    demoDevice = Device.Create(64, Serial, Translation.Translate("txt_Prot_Basic") & Space(40), Nothing)
    ' Type 64 sets only DBMode. Every device from type 65 onward gets the same block of eight Info
    ' settings.
    demoDevice.Info.DBMode = 255
    DeviceDBConnector.Save(demoDevice)

    Serial = Serial + CInt(Rnd() * 1000)
    ' This Info block is repeated unchanged for types 65, 71, 73, 75, 77, 79, 33 and 34, so a
    ' change to the demo defaults has to be made in each copy.
    demoDevice = Device.Create(65, Serial, Translation.Translate("txt_Prot_BPlus") & Space(40), Nothing)
    demoDevice.Info.DBMode = 0
    demoDevice.Info.CouplingTime = 5
    demoDevice.Info.FreeDoorTZ = 255
    demoDevice.Info.SpecialFunction = 255
    demoDevice.Info.OverrideTZ0 = 255
    demoDevice.Info.OverrideTZ1 = 255
    demoDevice.Info.LowPowerMode = 0
    demoDevice.Info.BatteryLevel = 1
    DeviceDBConnector.Save(demoDevice)

    Serial = Serial + CInt(Rnd() * 1000)
    demoDevice = Device.Create(71, Serial, "ELS Pro" & Space(40), Nothing)
    demoDevice.Info.DBMode = 0
    demoDevice.Info.CouplingTime = 5
    demoDevice.Info.FreeDoorTZ = 255
    demoDevice.Info.SpecialFunction = 255
    demoDevice.Info.OverrideTZ0 = 255
    demoDevice.Info.OverrideTZ1 = 255
    demoDevice.Info.LowPowerMode = 0
    demoDevice.Info.BatteryLevel = 1
    DeviceDBConnector.Save(demoDevice)

    Serial = Serial + CInt(Rnd() * 1000)
    demoDevice = Device.Create(73, Serial, Translation.Translate("txt_Protector") & Space(40), Nothing)
    demoDevice.Info.DBMode = 0
    demoDevice.Info.CouplingTime = 5
    demoDevice.Info.FreeDoorTZ = 255
    demoDevice.Info.SpecialFunction = 255
    demoDevice.Info.OverrideTZ0 = 255
    demoDevice.Info.OverrideTZ1 = 255
    demoDevice.Info.LowPowerMode = 0
    demoDevice.Info.BatteryLevel = 1
    DeviceDBConnector.Save(demoDevice)

    Serial = Serial + CInt(Rnd() * 1000)
    demoDevice = Device.Create(75, Serial, Translation.Translate("txt_Prot_online") & Space(40), Nothing)
    demoDevice.Info.DBMode = 0
    demoDevice.Info.CouplingTime = 5
    demoDevice.Info.FreeDoorTZ = 255
    demoDevice.Info.SpecialFunction = 255
    demoDevice.Info.OverrideTZ0 = 255
    demoDevice.Info.OverrideTZ1 = 255
    demoDevice.Info.LowPowerMode = 0
    demoDevice.Info.BatteryLevel = 1
    DeviceDBConnector.Save(demoDevice)

    Serial = Serial + CInt(Rnd() * 1000)
    demoDevice = Device.Create(77, Serial, Translation.Translate("txt_Prot_BS") & Space(40), Nothing)
    demoDevice.Info.DBMode = 0
    demoDevice.Info.CouplingTime = 5
    demoDevice.Info.FreeDoorTZ = 255
    demoDevice.Info.SpecialFunction = 255
    demoDevice.Info.OverrideTZ0 = 255
    demoDevice.Info.OverrideTZ1 = 255
    demoDevice.Info.LowPowerMode = 0
    demoDevice.Info.BatteryLevel = 1
    DeviceDBConnector.Save(demoDevice)

    Serial = Serial + CInt(Rnd() * 1000)
    demoDevice = Device.Create(79, Serial, Translation.Translate("txt_Prot_BS_online") & Space(40), Nothing)
    demoDevice.Info.DBMode = 0
    demoDevice.Info.CouplingTime = 5
    demoDevice.Info.FreeDoorTZ = 255
    demoDevice.Info.SpecialFunction = 255
    demoDevice.Info.OverrideTZ0 = 255
    demoDevice.Info.OverrideTZ1 = 255
    demoDevice.Info.LowPowerMode = 0
    demoDevice.Info.BatteryLevel = 1
    DeviceDBConnector.Save(demoDevice)

    Serial = Serial + CInt(Rnd() * 1000)
    demoDevice = Device.Create(33, Serial, Translation.Translate("txt_Guardian") & Space(40), Nothing)
    demoDevice.Info.DBMode = 0
    demoDevice.Info.CouplingTime = 5
    demoDevice.Info.FreeDoorTZ = 255
    demoDevice.Info.SpecialFunction = 255
    demoDevice.Info.OverrideTZ0 = 255
    demoDevice.Info.OverrideTZ1 = 255
    demoDevice.Info.LowPowerMode = 0
    demoDevice.Info.BatteryLevel = 1
    DeviceDBConnector.Save(demoDevice)

    Serial = Serial + CInt(Rnd() * 1000)
    demoDevice = Device.Create(34, Serial, Translation.Translate("txt_Guardian_online") & Space(40), Nothing)
    demoDevice.Info.DBMode = 0
    demoDevice.Info.CouplingTime = 5
    demoDevice.Info.FreeDoorTZ = 255
    demoDevice.Info.SpecialFunction = 255
    demoDevice.Info.OverrideTZ0 = 255
    demoDevice.Info.OverrideTZ1 = 255
    demoDevice.Info.LowPowerMode = 0
    demoDevice.Info.BatteryLevel = 1
    DeviceDBConnector.Save(demoDevice)

    statusF.AddMsg(If(LG_GR, "Demo-Transponder werden erzeugt ...", "Creating dummy transponders ..."))
    Dim demoTransponder As Transponder
    ' The second argument numbers the demo transponders 1 to 7. The leading zeros in the literals
    ' have no effect.
    demoTransponder = TransponderDBConnector.Create(TransponderType.HITAG1, 01)
    demoTransponder.Surname = "Pan" & Space(20)
    demoTransponder.FirstName = "Peter" & Space(20)
    demoTransponder.ValidFrom = New Date(2010, 1, 1, 0, 0, 0)
    demoTransponder.ValidTo = New Date(2020, 12, 31, 23, 50, 0)

    demoTransponder.TransponderValidationMode = TransponderValidationMode.None
    demoTransponder.TransponderAccessMode = TransponderAccessMode.Access
    demoTransponder.TransponderEncryptionMode = TransponderEncryptionMode.Any

    TransponderDBConnector.Save(demoTransponder)

    demoTransponder = TransponderDBConnector.Create(TransponderType.HITAG2, 02)
    demoTransponder.Surname = "Duck" & Space(20)
    demoTransponder.FirstName = "Donald" & Space(20)
    demoTransponder.ValidFrom = New Date(2010, 1, 1, 0, 0, 0)
    demoTransponder.ValidTo = New Date(2020, 12, 31, 23, 50, 0)
    demoTransponder.TransponderAccessMode = TransponderAccessMode.Access
    demoTransponder.TransponderValidationMode = TransponderValidationMode.None
    demoTransponder.TransponderEncryptionMode = TransponderEncryptionMode.Any
    TransponderDBConnector.Save(demoTransponder)

    demoTransponder = TransponderDBConnector.Create(TransponderType.HITAGS, 03)
    demoTransponder.Surname = "Skywalker" & Space(20)
    demoTransponder.FirstName = "Luke" & Space(20)
    demoTransponder.ValidFrom = New Date(2010, 1, 1, 0, 0, 0)
    demoTransponder.ValidTo = New Date(2020, 12, 31, 23, 50, 0)
    demoTransponder.TransponderAccessMode = TransponderAccessMode.Access
    demoTransponder.TransponderValidationMode = TransponderValidationMode.None
    demoTransponder.TransponderEncryptionMode = TransponderEncryptionMode.Any
    TransponderDBConnector.Save(demoTransponder)

    demoTransponder = TransponderDBConnector.Create(TransponderType.HITAG1, 04)
    ' The two special transponders use a translated surname and a first name of blanks only, since
    ' they stand for functions and not people.
    demoTransponder.Surname = Translation.Translate("txtTransponderPOpen") & Space(20)
    demoTransponder.FirstName = Space(20) & ""
    demoTransponder.ValidFrom = New Date(2010, 1, 1, 0, 0, 0)
    demoTransponder.ValidTo = New Date(2020, 12, 31, 23, 50, 0)
    ' This transponder and the next use the PermanentlyOpen and PermanentlyClose access modes.
    ' Every other demo transponder uses Access.
    demoTransponder.TransponderAccessMode = TransponderAccessMode.PermanentlyOpen
    demoTransponder.TransponderValidationMode = TransponderValidationMode.None
    demoTransponder.TransponderEncryptionMode = TransponderEncryptionMode.Any
    TransponderDBConnector.Save(demoTransponder)

    demoTransponder = TransponderDBConnector.Create(TransponderType.HITAG1, 05)
    demoTransponder.Surname = Translation.Translate("txtTransponderPClose") & Space(20)
    demoTransponder.FirstName = Space(20) & ""
    demoTransponder.ValidFrom = New Date(2010, 1, 1, 0, 0, 0)
    demoTransponder.ValidTo = New Date(2020, 12, 31, 23, 50, 0)
    demoTransponder.TransponderAccessMode = TransponderAccessMode.PermanentlyClose
    demoTransponder.TransponderValidationMode = TransponderValidationMode.None
    demoTransponder.TransponderEncryptionMode = TransponderEncryptionMode.Any
    TransponderDBConnector.Save(demoTransponder)


    demoTransponder = TransponderDBConnector.Create(TransponderType.EM1, 06)
    demoTransponder.Surname = "Mouse" & Space(20)
    demoTransponder.FirstName = "Minni" & Space(20)
    demoTransponder.ValidFrom = New Date(2010, 1, 1, 0, 0, 0)
    demoTransponder.ValidTo = New Date(2020, 12, 31, 23, 50, 0)
    demoTransponder.TransponderAccessMode = TransponderAccessMode.Access
    demoTransponder.TransponderValidationMode = TransponderValidationMode.None
    demoTransponder.TransponderEncryptionMode = TransponderEncryptionMode.Any
    TransponderDBConnector.Save(demoTransponder)

    demoTransponder = TransponderDBConnector.Create(TransponderType.EM2, 07)
    demoTransponder.Surname = "Snoopy" & Space(20)
    demoTransponder.FirstName = Space(20) & ""
    demoTransponder.ValidFrom = New Date(2010, 1, 1, 0, 0, 0)
    demoTransponder.ValidTo = New Date(2020, 12, 31, 23, 50, 0)
    demoTransponder.TransponderAccessMode = TransponderAccessMode.Access
    demoTransponder.TransponderValidationMode = TransponderValidationMode.None
    demoTransponder.TransponderEncryptionMode = TransponderEncryptionMode.Any
    TransponderDBConnector.Save(demoTransponder)

    ' Records in the registry that demo data was generated.
    addReg("DEMO", "TRUE")

    ' The status window stays up for this pause before PowerOff hides it and the default cursor
    ' returns.
    Sleep(3000)
    statusF.PowerOff()
    ScreenMousePointer = MousePtr.Default
End Sub

''' <summary>
''' checkPassword appends the same eight dllChr(0) characters, so a password stored here reaches
''' DB_CheckPassword in the same form when it is typed later.
''' </summary>
Public Sub setPassword(ByVal password As String)
    DB_SetPassword(password & New String(dllChr(0), 8))
End Sub


''' <summary>
''' Returns True without a prompt if PasswordOK is already set, or if the database accepts the
''' suffix alone. Otherwise the password dialog decides.
''' </summary>
Public Function checkPassword() As Boolean
    If PasswordOK Then Return True
    ' The suffix alone is the form an empty entry takes. If the database accepts it, the dialog is
    ' never shown.
    If DB_CheckPassword(New String(dllChr(0), 8)) > 0 Then Return True
    Dim pwF As New frm_Password
    ' On Cancel the form is disposed here because the Return skips the Dispose further down.
    If pwF.ShowDialog() = Windows.Forms.DialogResult.Cancel Then pwF.Dispose() : Return False
    Dim pw = pwF.getPassword & New String(dllChr(0), 8)
    pwF.Dispose()
    ' Any positive result from DB_CheckPassword counts as a match. PasswordOK is not set here, so
    ' a later call checks again.
    Return (DB_CheckPassword(pw) > 0)
End Function 

''' <summary>
''' Counts the occupied slots from 0 to 199. A slot counts as empty when Load returns Nothing.
''' </summary>
Public Function DB_DeviceCount() As Integer
    Dim dbDevice As Device
    Dim Slot As Byte
    Dim Count As Integer

    ' The final loop value of 200 still fits in the Byte counter.
    For Slot = 0 To 199
        dbDevice = DeviceDBConnector.Load(Slot)
        If dbDevice IsNot Nothing Then Count = Count + 1
    Next

    Return Count
End Function

''' <summary>
''' Returns True only when all three passes finish. Deletions made before a refusal or failure are
''' not undone.
''' </summary>
Public Function Check_Database() As Boolean
    Dim Serial As Integer
    Dim Slot As Integer
    Dim ListNo As Byte
    Dim str1 As String
    Dim dbDevice As Device
    Dim dbTransponder As Transponder
    Dim msg As String
    Dim txt As String
    Dim I As Integer
    Dim wPtr As Integer
    Dim DevType As Byte
    Dim DevSerial As Integer
    Dim DevTypeStr As String
    Dim DevSerialStr As String

    Slot = 0
    ' Pass 1 covers device slots 0 to 199. The Integer counter is converted with CByte for Load.
    Do While Slot <= 199
        dbDevice = DeviceDBConnector.Load(CByte(Slot))

        If dbDevice IsNot Nothing Then
            Select Case dbDevice.DeviceType
                ' Supported device types. These are the types create_demo_data writes, and the
                ' same list appears again in the event pass, so both lists must be edited
                ' together.
                Case _
                    21, _
                    33, 34, _
                    50, 52, 54, _
                    64, 65, _
                    71, 73, 75, 77, 79
                Case Else
                    ' The prompt shows the trimmed name, then the type and serial in hex as hex0
                    ' formats them, to widths 2 and 8. For example, type 21 appears as 15 followed
                    ' by a dot and the eight-digit serial.
                    txt = RTrim(Mid(dbDevice.Description, 1, 40)) & vbNewLine
                    txt = txt & hex0(dbDevice.DeviceType, 2) & "." & hex0(dbDevice.SerialNumber, 8) & vbNewLine & vbNewLine
                    txt = txt & Translation.Translate("txtDelDevice") & Space(10)
                    msg = If(LG_GR, "Gerät löschen", "Delete device")
                    ' Answering anything other than Yes abandons the whole check, including the
                    ' later passes.
                    If vbYes <> MsgBox(txt, vbQuestion Or vbYesNo, msg) Then
                        Return False
                    End If
                    If Not DeviceDBConnector.Delete(dbDevice) Then
                        txt = If(LG_GR, "Fehler beim Löschen des Geräts.!", "Failed to delete the device.!")
                        MsgBox1(txt, vbExclamation, "")
                        Return False
                    End If
            End Select
        End If
        Slot = Slot + 1
    Loop


    Slot = 0
    ' Pass 2 covers transponder slots 0 to 2999 and prompts only for types outside the list below.
    Do While Slot <= 2999
        dbTransponder = TransponderDBConnector.Load(Slot)

        If dbTransponder IsNot Nothing Then
            Select Case dbTransponder.TransponderType
                Case TransponderType.EM1, _
                    TransponderType.EM2, _
                    TransponderType.HITAG1, _
                    TransponderType.HITAG2, _
                    TransponderType.HITAGS, 
                    TransponderType.DEISTER2,
                    TransponderType.DEISTER3
                Case Else
                    txt = NameVorname(dbTransponder.Surname, dbTransponder.FirstName, 20) & vbNewLine
                    txt = txt & hex0(DevType, 2) & "." & hex0(DevSerial, 8) & vbNewLine & vbNewLine
                    txt = txt & Translation.Translate("txtDelTransponder") & Space(10)

                    msg = If(LG_GR, "Transponder löschen", "Delete transponder")
                    If vbYes <> MsgBox(txt, vbQuestion Or vbYesNo, msg) Then
                        Return False
                    End If
                    If Not TransponderDBConnector.Delete(dbTransponder) Then
                        txt = If(LG_GR, "Fehler beim Löschen des Transponders.!", "Failed to delete the transponder.!")
                        MsgBox1(txt, vbExclamation, "")
                        Return False
                    End If
            End Select
        End If
        Slot = Slot + 1
    Loop

    ' Pass 3 reads up to 20 event device lists and stops at the first list that reports no
    ' entries.
    For ListNo = 0 To 19
        ' The 50-character buffer holds 5 characters per entry: a type byte followed by four
        ' serial bytes. That allows at most 10 entries per list.
        str1 = New String(dllChr(0), 50)
        I = ELS_getEventsDeviceList(ListNo, str1)
        If I = 0 Then
            Exit For
        End If
        ' Turns the reported count into the last zero-based index, so the inner loop visits
        ' entries 0 to I.
        I = I - 1
        Slot = 0
        Do While Slot <= I
            ' Converts the 0-based entry index into a 1-based character position. For example,
            ' entry 2 starts at position 11: the type is at 11 and the serial bytes are at 12 to
            ' 15.
            wPtr = 5 * Slot + 1
            DevTypeStr = hex0(dllMID(str1, wPtr), 2)
            ' The four serial bytes are joined in buffer order, so the first byte becomes the two
            ' leading hex digits before HStr2Int parses the eight-digit string.
            DevSerialStr = hex0(dllMID(str1, wPtr + 1), 2) & hex0(dllMID(str1, wPtr + 2), 2) & hex0(dllMID(str1, wPtr + 3), 2) & hex0(dllMID(str1, wPtr + 4), 2)

            DevType = HStr2Byte(DevTypeStr)
            DevSerial = HStr2Int(DevSerialStr)

            Select Case DevType
                Case _
                    21, _
                    33, 34, _
                    50, 52, 54, _
                    64, 65, _
                    71, 73, 75, 77, 79
                    ' Events of supported device types are kept, and the loop moves straight on to
                    ' the next entry.
                    GoTo NextDevice
            End Select

            If LG_GR Then
                txt = "Gerät" & vbNewLine
                txt = txt & hex0(DevType, 2) & "." & hex0(DevSerial, 8) & vbNewLine & vbNewLine
                txt = txt & "Ereignisse des Geräts löschen.?" & Space(10)
            Else
                txt = "Device" & vbNewLine
                txt = txt & hex0(DevType, 2) & "." & hex0(DevSerial, 8) & vbNewLine & vbNewLine
                txt = txt & "Delete device events.?" & Space(10)
            End If

            msg = If(LG_GR, "Ereignisse löschen", "Delete events")
            If vbYes <> MsgBox(txt, vbQuestion Or vbYesNo, msg) Then
                Return False
            End If
            ' Only a return value of exactly 1 counts as a successful deletion. Any other value
            ' ends the check with False.
            If ELS_delEvents(DevType, DevSerial) <> 1 Then

                txt = If(LG_GR, "Fehler beim Löschen der Ereignisdatei.!", "Failed to delete the event file.!")
                MsgBox1(txt, vbExclamation, "")

                Return False
            End If
NextDevice:
            Slot = Slot + 1
        Loop
    Next

    Return True
End Function

''' <summary>
''' Saves by closing the database through DLL_CloseDatabase. If ReOpenDatabase is True it is
''' reopened from WorkingDir, otherwise it is left closed. Every path without an exception returns
''' True.
''' </summary>
Public Function DB_Save(Optional ByVal IsOldSaveCall As Boolean = True, Optional ByVal ReOpenDatabase As Boolean = False) As Boolean
Try
    ' Because SaveOnAnyCall stays True, passing IsOldSaveCall as False still closes the database.
    If IsOldSaveCall OrElse SaveOnAnyCall Then
        DLL_CloseDatabase()
        If ReOpenDatabase Then
            DLL_OpenDatabase(WorkingDir)
        End If

        Return True
    Else
        Return True
    End If
Catch ex As Exception
    ' An exception from closing or reopening is swallowed and reported only as False, so the
    ' caller cannot tell which of the two steps failed.
    Return False
End Try
End Function
End Module
