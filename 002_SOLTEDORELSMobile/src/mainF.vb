' Drives the application's main menu form: it starts up, checks the database and licence, opens
' the three function dialogs and shuts down in order. mainF_Load runs first, reading language,
' loading the native library, migrating the database and deciding on demo or licensed mode.
' mainF_Shown then creates the communication objects and initialises the desk reader, and only
' after that do the menu buttons appear. Every close request goes through mainF_FormClosing,
' TimerExit_Tick and Form_OKClick, which release hardware objects and save the database. The
' MousePointer property doubles as a busy flag that the closing logic reads.
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Objects

Partial Public Class mainF
  ''' <summary>
  ''' Stays False until mainF_Shown has run HIDCardReader.Init, and LoadForm keeps the menu buttons
  ''' hidden until then.
  ''' </summary>
  Dim hidReaderInitDone As Boolean = False
  ''' <summary>
  ''' True while the to-do list fills the form and the buttons are hidden; Form_OKClick then
  ''' restores the list instead of quitting.
  ''' </summary>
  Dim isToDoListMaximized As Boolean
  ''' <summary>
  ''' Decides whether Form_OKClick asks the user to confirm quitting: the Exit button sets it True,
  ''' and Management_Show sets it False before closing on the management dialog's request.
  ''' </summary>
  Dim AskForExit As Boolean

  ''' <summary>
  ''' Sets the button captions with their function-key hints and sets which buttons are visible; it
  ''' is called from mainF_Load and again from mainF_Shown once the reader flag is set.
  ''' </summary>
  Public Sub LoadForm()
    LAB_OneButtonGo.Text = Translation.Translate("txtOneButtonGo") + " [F8]"
    LAB_PcConnection.Text = Translation.Translate("txtConnectPc") + " [F9]"
    LAB_Management.Text = Translation.Translate("txtManagement") + " [F10]"

    If Not hidReaderInitDone Then
      LAB_OneButtonGo.Visible = False
      PIC_OneButtonGo.Visible = False
      LAB_PcConnection.Visible = False
      PIC_PcConnection.Visible = False
      PIC_Management.Visible = False
      LAB_Management.Visible = False
    Else
      PIC_Management.Visible = True
      LAB_Management.Visible = True
      ' Both outcomes of the master card lookup make the same four controls visible.
      If Not MasterCard.IsMasterCardExistAtDB() Then
        LAB_OneButtonGo.Visible = True
        PIC_OneButtonGo.Visible = True
        LAB_PcConnection.Visible = True
        PIC_PcConnection.Visible = True
      Else
        LAB_OneButtonGo.Visible = True
        PIC_OneButtonGo.Visible = True
        LAB_PcConnection.Visible = True
        PIC_PcConnection.Visible = True
      End If
    End If
  End Sub

  ''' <summary>
  ''' A double-click on the caption label is forwarded to the picture's single-click handler, which
  ''' only acts when SINGLECLICK is on.
  ''' </summary>
  Private Sub LAB_Management_Click(ByVal Sender As Object, ByVal e As EventArgs) _
   Handles LAB_Management.DoubleClick
    PIC_Management_Click(PIC_Management, New EventArgs())
  End Sub

  Private Sub LAB_OneButtonGo_Click(ByVal Sender As Object, ByVal e As EventArgs) _
   Handles LAB_OneButtonGo.DoubleClick
    PIC_OneButtonGo_Click(PIC_OneButtonGo, New EventArgs())
  End Sub

  Private Sub LAB_PcConnection_Click(ByVal Sender As Object, ByVal e As EventArgs) _
   Handles LAB_PcConnection.DoubleClick
    PIC_PcConnection_Click(PIC_PcConnection, New EventArgs())
  End Sub

  ''' <summary>
  ''' Static flag blocks re-entry: DoEvents in the MousePointer setter and the pauses can deliver
  ''' another click while the dialog is still being prepared. The click and double-click handlers
  ''' keep separate flags, and SINGLECLICK from the registry selects which of them acts.
  ''' </summary>
  Private Sub PIC_Management_Click(ByVal Sender As Object, ByVal e As EventArgs) _
   Handles PIC_Management.Click
    Static doingClick1 As Boolean
    If ELS_MOBILE.SINGLECLICK Then
      If doingClick1 Then Exit Sub
      doingClick1 = True
      Me.Management_Show()
      doingClick1 = False
    End If
  End Sub

  Private Sub PIC_Management_DoubleClick(ByVal Sender As Object, ByVal e As EventArgs) _
   Handles PIC_Management.DoubleClick
    Static doingClick1 As Boolean
    If Not ELS_MOBILE.SINGLECLICK Then
      If doingClick1 Then Exit Sub
      doingClick1 = True
      Me.Management_Show()
      doingClick1 = False
    End If
  End Sub

  ''' <summary>
  ''' Shows the pressed image, asks for the password and opens the management dialog modally.
  ''' Afterwards it either shuts the application down without the quit prompt, when that dialog set
  ''' Unloading, or rebuilds the to-do list when ReloadToDoList is set.
  ''' </summary>
  Private Sub Management_Show()
    PIC_Management.Image = PIC_Management2.Image
    PIC_Management.Refresh()
    Me.MousePointer = 11
    Sleep(200)
    If Not checkPassword() Then
      Me.MousePointer = 0
    Else
      ' PasswordOK is set only after checkPassword succeeds; mainF_Load resets it to False at
      ' start-up.
      PasswordOK = True
      managementF.LoadForm()
      Me.MousePointer = 0
      managementF.ShowDialog()
      Pause(50)
      ' Unloading must already be True here, so mainF_FormClosing returns at once and lets Close
      ' proceed instead of starting TimerExit.
      If Unloading Then
        FUNCTIONS1.Pause(150)
        Me.AskForExit = False
        Close()
        System.Windows.Forms.Application.Exit()
        Exit Sub
      ElseIf ReloadToDoList Then
        Me.show_ToDo()
      End If
    End If
    ' Restores the normal button image, then briefly sets TopMost to bring this form back in front
    ' after the modal dialog.
    PIC_Management.Image = PIC_Management2.InitialImage
    Me.TopMost = True
    Pause(50)
    Me.TopMost = False
  End Sub

  Private Sub btnInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                                         Handles btnInfo.Click
    Me.MousePointer = 11
    infoF.LoadForm()
    Me.MousePointer = 0
    infoF.ShowDialog()
    Pause(50)

    Me.TopMost = True
    Pause(50)
    Me.TopMost = False
  End Sub

  Private Sub BUT_Exit_Click(ByVal Sender As Object, ByVal e As EventArgs) _
  Handles btnExit.Click
    ' Setting AskForExit before Close makes the shutdown path ask "quit?" for this button only.
    Me.AskForExit = True
    Close()
  End Sub

  Private Sub mainF_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
    ' The F8 to F10 shortcuts do nothing until a master card is stored in the database.
    If Not MasterCard.IsMasterCardExistAtDB Then Exit Sub
    Select Case e.KeyCode
      Case Keys.F8
        OneButtonGo_Show()
      Case Keys.F9
        PcConnection_Show()
      Case Keys.F10
        Management_Show()
    End Select
  End Sub

  ''' <summary>
  ''' Runs after mainF_Load has finished and the form is on screen. It creates the communication
  ''' layer, clears its comm objects, fills the to-do list and initialises the USB desk reader while
  ''' a wait label is shown. If creation fails, the application exits.
  ''' </summary>
  Private Sub mainF_Shown(ByVal Sender As Object, ByVal e As EventArgs) _
  Handles Me.Shown
    If domcom.Create_SoltedorCom() Then
      domcom.domcom4.CommObject = Nothing
      domcom.domcom4.SockObject = Nothing
      domcom.domcom5e.Comm_Object = Nothing

      Me.show_ToDo()
      Me.WaitDeskReaderInit.Visible = True
      Me.WaitDeskReaderInit.Text = Translation.Translate("USB desk reader found. Please wait...")
      HIDCardReader.Init()
      Me.WaitDeskReaderInit.Visible = False
      hidReaderInitDone = True
      ' Calling LoadForm again after the flag is set reveals the menu buttons.
      Me.LoadForm()
    Else
      Close()
      System.Windows.Forms.Application.Exit()
    End If
  End Sub

  ''' <summary>
  ''' Start-up sequence: language, weekday names, native library, database open and version check,
  ''' licence or demo mode, IR port check, programming flags and the site number. Any failure jumps
  ''' to unloadProg or closes the application directly.
  ''' </summary>
  Private Sub mainF_Load(ByVal Sender As Object, ByVal e As EventArgs) _
  Handles MyBase.Load
    Dim appVersion As String
    Dim Answer As Integer
    Dim strCDKey As String
    Dim tmpStr As String
    Dim I As Integer
    Dim yy As Byte
    Dim mm As Byte
    Dim dd As Byte
    Dim sr As Byte
    Dim nr As Byte

    appVersion = My.Application.Info.Version.ToString()
    ELS_MOBILE.version = appVersion
    Text = "SOLTEDOR ELSmobile V" & appVersion

    ' A stored language name selects a two-letter code. Any other value, including none on first
    ' run, creates the registry keys, writes default interface settings and asks for a language.
    ' If no language is chosen, the application exits.
    Select Case readReg("LANGUAGE")
      Case "Deutsch"
        ELS_MOBILE.LANGUAGE = "GR"
      Case "English"
        ELS_MOBILE.LANGUAGE = "UK"
      Case "Italiano"
        ELS_MOBILE.LANGUAGE = "IT"
      Case "Polska"
        ELS_MOBILE.LANGUAGE = "PL"
      Case "Nederlands"
        ELS_MOBILE.LANGUAGE = "NL"
      Case "Francais"
        ELS_MOBILE.LANGUAGE = "FR"
      Case "Espanol"
        ELS_MOBILE.LANGUAGE = "SP"
      Case Else
        'Settings in registry
        If CreateNewUserKey("Software", "SOLTEDOR Sicherheitstechnik") AndAlso _
         CreateNewUserKey("Software\SOLTEDOR Sicherheitstechnik", "ELSmobile") Then
          addReg("PC_COMPORT", "NET (TCP/IP)")          'media interface
          addReg("PC_COMPORTADDR", "localhost")         'additional interface info
          addReg("ACTISYS_COMPORT", "COM1:")
          'transponder programming settings
          addReg("TLPORT", "COM1:")
          addReg("TLPORTADDR", "33.FFFFFFFF")

          'select language
          ELS_MOBILE.LANGUAGE = ""

          Me.MousePointer = 11
          languageF.LoadForm()
          Me.MousePointer = 0
          languageF.ShowDialog()
          Sleep(50)
          If ELS_MOBILE.LANGUAGE = "" Then
            Close()
            System.Windows.Forms.Application.Exit()
            Exit Sub
          End If
        Else
          GoTo unloadProg
        End If
    End Select

    ' LG_GR selects the hard-coded German texts used in the message boxes below.
    ELS_MOBILE.LG_GR = (ELS_MOBILE.LANGUAGE = "GR")

    'timing days
    ELS_MOBILE.wTag(0) = Translation.Translate("txtMon") & "."
    ELS_MOBILE.wTag(1) = Translation.Translate("txtTue") & "."
    ELS_MOBILE.wTag(2) = Translation.Translate("txtWed") & "."
    ELS_MOBILE.wTag(3) = Translation.Translate("txtThu") & "."
    ELS_MOBILE.wTag(4) = Translation.Translate("txtFri") & "."
    ELS_MOBILE.wTag(5) = Translation.Translate("txtSat") & "."
    ELS_MOBILE.wTag(6) = Translation.Translate("txtSun") & "."

    ' Lower-cases the second and third characters of each day abbreviation; for example a
    ' translation "MON" becomes "Mon.".
    For I = 0 To 6
      Mid(ELS_MOBILE.wTag(I), 2, 1) = LCase(Mid(ELS_MOBILE.wTag(I), 2, 1))
      Mid(ELS_MOBILE.wTag(I), 3, 1) = LCase(Mid(ELS_MOBILE.wTag(I), 3, 1))
    Next I

    splashF.Show()
    splashF.BringToFront()
    Sleep(1000)
    tmpStr = ELS_MOBILE.WorkingDir + "soltedorComDll32.dll"
    ' LoadLibrary returns 0 on failure, so a missing or unloadable DLL ends the application before
    ' the database is opened.
    If LoadLibrary(tmpStr) = 0 Then
      If ELS_MOBILE.LG_GR Then
        MsgBox1("Datei: ""soltedorComDll32.dll"" konnte nicht geladen werden.!" + vbNewLine _
          + "Bitte führen Sie die ELSmobile-Installation nochmals durch.", _
         MsgBoxStyle.Critical, "")
      Else
        MsgBox1("Could not load the SOLTEDOR library (soltedorComDll32.dll)" + vbNewLine _
        + "Please run setup again!", MsgBoxStyle.Critical, "")
      End If
      Close()
      System.Windows.Forms.Application.Exit()
      Exit Sub
    End If
    'open the dbase with new dbase functions
    Me.MousePointer = 11
    DLL_DECLARES.DLL_OpenDatabase(WorkingDir)
    Me.MousePointer = 0

    ' The buffer is filled with 30 dllChr(0) characters and its length is passed as the capacity
    ' that soltedorComDll_info may fill.
    tmpStr = New String(dllChr(0), 30)
    PDA_log("APP: ELSmobile version:       " + appVersion)
    ' The library writes its version text into the buffer; the buffer length passed is 30.
    soltedorComDll_info(tmpStr, CUInt(tmpStr.Length))

    PDA_log("APP: ELSmobile LIB version:   " + tmpStr)

    Dim dbVersion As Integer
    dbVersion = DB_GetVersion()

    ' Below version 65 the version counts as undetermined. The user may run Check_Database, after
    ' which the version is set to 80. Refusing exits, and a failed check goes to unloadProg.
    If (dbVersion < 83) AndAlso (dbVersion < 65) Then
      Dim fV As Version

      fV = My.Application.Info.Version
      If ELS_MOBILE.LG_GR Then
        tmpStr = "Die ELSmobile Datenbank-Version konnte nicht festgestellt werden." & vbNewLine
        tmpStr = tmpStr & Using2I("Die Datenbank wurde mit einer Version < V#.# erzeugt.", _
                                fV.Major, fV.Minor) & vbNewLine
        tmpStr = tmpStr & "Um sicherzustellen daß nur gültige Daten in der Datenbank sind," & vbNewLine
        tmpStr = tmpStr & "wird die Datenbank jetzt überprüft und alle ungültigen Einträge werden entfernt." _
                & vbNewLine & vbNewLine
        tmpStr = tmpStr & "Fortfahren mit Überprüfung.?"
      Else
        tmpStr = "ELSmobile Database Version could not be determinated." & vbNewLine
        tmpStr = tmpStr & Using2I("Database has been created with an version < V#.#.", _
                                fV.Major, fV.Minor) & vbNewLine
        tmpStr = tmpStr & "To ensure that there is only valid data in the database," & vbNewLine
        tmpStr = tmpStr & "the database will be checked now and all invalid entries will be removed." & vbNewLine & _
               vbNewLine
        tmpStr = tmpStr & "Proceed with check.?"
      End If

      fV = Nothing
      If MsgBox1(tmpStr, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or _
          MsgBoxStyle.DefaultButton2, "") = MsgBoxResult.Yes Then
        Me.MousePointer = 11
        Dim checkOK As Boolean = Check_Database()
        Me.MousePointer = 0
        If Not checkOK Then GoTo unloadProg
        If ELS_MOBILE.LG_GR Then
          tmpStr = "Die Datenbank wurde erfolgreich überprüft."
        Else
          tmpStr = "Check database successfully done."
        End If
        MsgBox1(tmpStr, MsgBoxStyle.Information, "")

        DB_SetVersion(80)
      Else
        Close()
        System.Windows.Forms.Application.Exit()
        Exit Sub
      End If
    End If
    ' The migrations are chained through dbVersion: each test sees the value returned by the
    ' previous step. So if UpdateFrom53To54 returns 84, the 54-to-55 step also runs during the
    ' same load.
    If dbVersion = 83 Then
      dbVersion = DatabaseMigration.UpdateFrom53To54(True)
    End If
    If dbVersion = 84 Then
      dbVersion = DatabaseMigration.UpdateFrom54To55(True)
    End If
    If dbVersion = 85 Then
      dbVersion = DatabaseMigration.UpdateFrom55To56(True)
    End If


    ELS_MOBILE.PasswordOK = False
    ' Demo mode means the device has not been authorised; the user is then asked for a CD key,
    ' with "DEMO" prefilled.
    ELS_MOBILE.DEMO_MODE = (PDA_PDAAUTHDONE() = 0)
    If ELS_MOBILE.DEMO_MODE Then
      strCDKey = InputBox(Translation.Translate("txtEnterCDkey"), ELS_MOBILE.AppTitle, "DEMO")
      ' Accepting "DEMO" creates demo data and saves a valid HITAG1 master card with a fixed UID
      ' in slot 0, so the master-card checks pass in demo mode.
      If strCDKey = "DEMO" Then
        addReg("CD-KEY", strCDKey)
        create_demo_data()
        Dim demoMasterCard = New MasterCard()
        With demoMasterCard
          .Version = 0
          .TransponderType = Enums.TransponderType.HITAG1
          .SpezialTransponderType = Enums.SpezialTransponderTypeMifare.MasterCard
          .TransponderUID = "EEFFEEFF"
          .Valid = True
        End With

        MultiMasterCardDBConnector.Save(0, demoMasterCard)

        Me.Text = Format2("SOLTEDOR ELSmobile V" + appVersion, "DEMO")
      Else
        If decodeSerialNumber(strCDKey, sr, yy, mm, dd, nr) Then
          addReg("CD-KEY", strCDKey)
          ' The key's serial byte must carry the application's major version in its high nibble.
          ' For example, with major version 5, sr = &H53 gives &H50 = 5 * 16 and is accepted. A
          ' key for another major version shows the serial-update message and exits.
          If (sr And &HF0) = (My.Application.Info.Version.Major * 16) Then
            ELS_setPDAserial(yy, mm, dd, nr, sr)
            setPassword("")
            ELS_MOBILE.DEMO_MODE = False
          Else
            MsgBox1(Translation.Translate("txtSerialUpdate"), MsgBoxStyle.Critical, "")
            GoTo unloadProg
          End If
        Else
          If ELS_MOBILE.DEMO_MODE Then
            ' InputBox returns an empty string when cancelled, so an empty key exits silently
            ' instead of showing the bad-input message.
            If strCDKey = "" Then
              GoTo unloadProg
            End If
          End If

          MsgBox1(Translation.Translate("txtBadInput"), MsgBoxStyle.Critical, "")
          GoTo unloadProg
        End If
      End If
    Else
      If ELS_MOBILE.ELS4PDA_DEBUG Then displayPDASerials()
    End If

    'get the pda Serial number
    domcom.PDA_SERIAL_NR = getPDASerial()

    LoadForm()

    btnExit.Text = Translation.Translate("txtExit")

    PDA_suspendPCclient()

    splashF.Hide()

    DoEvents()

    'check IR port
    If (Not ELS_MOBILE.DEMO_MODE) Then
      ' If OBEX (beam) is active, the IR port is reported busy. Either answer saves the database
      ' and closes the application; only Yes also shows the restart message.
      If IsObexActive() Then
        Answer = MsgBox1(Translation.Translate("txtBeam"), _
        MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "")
        PDA_log("APP: IR port cannot be opened due to com port busy error [0002]")
        If Answer = vbYes Then
          PDA_log("APP: User opened beam settings. Application will be shut down! [0003]")
          splashF.Show()
          splashF.BringToFront()
          splashF.Refresh()
          Me.MousePointer = 11
          DB_Save(True, False)
          Me.MousePointer = 0
          MsgBox1(Translation.Translate("txtRestart"), MsgBoxStyle.OkOnly, "")
          Close()
          System.Windows.Forms.Application.Exit()
          Exit Sub
        ElseIf Answer = vbNo Then
          PDA_log("APP: User did not open beam settings!? [0004]")
          PDA_log("APP: IF YOU STILL ENCOUNTER PROBLEMS OPENING THE IR PORT TRY RESETTING YOUR PDA! [0005]")
          splashF.Show()
          splashF.BringToFront()
          splashF.Refresh()
          Me.MousePointer = 11
          DB_Save(True, False)
          Me.MousePointer = 0
          Close()
          System.Windows.Forms.Application.Exit()
          Exit Sub
        End If
      End If
    End If

    'programmable via PC
    PROGRAM_TIMEANDDATE = False
    PROGRAM_TIMEZONES = False
    PROGRAM_HOLIDAYS = False
    PROGRAM_VACATIONS = False
    READ_EVENTS = False
    PROGRAM_SPS = False
    PROGRAM_TRANSPONDERS = False
    ACTIVESYNC = False
    PCINFRARED = False
    If DB_GetProgParam(PROG_TIMEANDDATE) > 0 Then _
       PROGRAM_TIMEANDDATE = True 'program status date, time And daylight saving time
    If DB_GetProgParam(PROG_TIMEZONES) > 0 Then _
       PROGRAM_TIMEZONES = True 'program status time zones
    If DB_GetProgParam(PROG_HOLIDAYS) > 0 Then _
       PROGRAM_HOLIDAYS = True 'program status holidays
    If DB_GetProgParam(PROG_VACATIONS) > 0 Then _
       PROGRAM_VACATIONS = True 'program status vacations
    If DB_GetProgParam(PROG_EVENTS) > 0 Then _
       READ_EVENTS = True 'program status read event memory of SPS
    If DB_GetProgParam(PROG_SPS) > 0 Then _
       PROGRAM_SPS = True 'program status SPS
    If DB_GetProgParam(PROG_TRANSPONDERS) > 0 Then _
       PROGRAM_TRANSPONDERS = True 'program status transponder

    tmpStr = "SOUND"
    ' Only the exact registry text "TRUE" turns sound or single-click activation on; any other
    ' value, including none, leaves it off.
    ELS_MOBILE.SOUND = (readReg(tmpStr) = "TRUE")
    tmpStr = "SINGLECLICK"
    ELS_MOBILE.SINGLECLICK = (readReg(tmpStr) = "TRUE")
    Dim tmpBuf(3) As Byte
    ' Parameter 13 is read into four bytes, and only the first six hex characters (three bytes)
    ' are kept, prefixed with "00". For example, bytes 12 34 56 xx give "00123456". "00FFFFFF"
    ' means no site number, which is stored as -1.
    DB_GetParameter(13, tmpBuf(0))
    Dim tmpStr1 As String
    tmpStr1 = "00" + Mid$(ByteArrayToHexAscii(tmpBuf, False), 1, 6)
    Dim tmpStr2 As String

    If (tmpStr1 = "00FFFFFF") Then
      domcom.ANLAGEN_NR = -1 'no special SID was determined
      tmpStr2 = "FFFFFFFF"
    Else
      domcom.ANLAGEN_NR = valI(tmpStr1)
      tmpStr2 = str0(domcom.ANLAGEN_NR, 8, False)
    End If
    ' The comm objects are created in mainF_Shown, which sets the source device again.
    If domcom.domcom5e IsNot Nothing Then domcom.domcom5e.Set_SourceDevice(1, valHexStrI(tmpStr2))

    isToDoListMaximized = False
    ' This is the normal end of mainF_Load; unloadProg below is reached only through GoTo.
    regenerateComPortsINVISIBLE()
Exit Sub

unloadProg:
    Close()
    System.Windows.Forms.Application.Exit()
  End Sub

  ''' <summary>
  ''' Every close request lands here. Once Unloading is set, the close goes through. While the form
  ''' shows a busy cursor, the close is refused with a beep. Otherwise it is cancelled and TimerExit
  ''' is started, so the shutdown runs from the timer tick outside this event.
  ''' </summary>
  Private Sub mainF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    If Unloading Then Return

    If Me.MousePointer > 0 Then
      Beep()

      'do not unload and busy
      e.Cancel = True
      Exit Sub
    End If

    TimerExit.Enabled = True
    e.Cancel = True
  End Sub

  ''' <summary>
  ''' Called from TimerExit_Tick with Unloading already True. Declining the quit prompt resets
  ''' Unloading so the form stays open. Confirming releases the comm objects, unloads helper forms,
  ''' closes the IR link, invalidates any temporary master card, saves the database and closes the
  ''' form.
  ''' </summary>
  Private Sub Form_OKClick()
    If Me.isToDoListMaximized Then
      LST_ToDo_MinMax()
    Else
      'Shut down the program
      If Me.AskForExit AndAlso MsgBox1(Translation.Translate("txtQuit"), _
          MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "") <> MsgBoxResult.Yes Then
        Unloading = False
      Else
        If STKCOM_4.stkcom4 IsNot Nothing Then
          STKCOM_4.stkcom4.CleanUp()
          STKCOM_4.stkcom4 = Nothing
        End If
        If Not (domcom.domcom4 Is Nothing) Then
          domcom.domcom4.SockObject = Nothing
          domcom.domcom4.CommObject = Nothing

          domcom.domcom4 = Nothing
        End If
        If Not (domcom.domcom5e Is Nothing) Then
          domcom.domcom5e.USB_Object = Nothing
          domcom.domcom5e.RF_Object = Nothing
          domcom.domcom5e.Socket_Object = Nothing
          domcom.domcom5e.Comm_Object = Nothing

          domcom.domcom5e = Nothing
        End If

        If debugvlistF_loaded Then debugvlistF.Unload()
        If trspstdF_loaded Then trspstdF.Unload()
        If events2F_loaded Then events2F.Unload()
        DLL_DECLARES.soltedorComDll_closeIr()

        PDA_log("APP: User shut down Application [0006]")
        Hide()
        MousePointer = 11
        splashF.LAB_Loading.Text = ".........."
        splashF.Show()
        splashF.BringToFront()
        splashF.Refresh()
        DoEvents()
        ' The stored temporary master card is overwritten with an invalid card of type NONE
        ' instead of being left in place.
        If TempMasterCardDBConnector.Load() IsNot Nothing Then
          Dim tmpMasterCard As New MasterCard()
          tmpMasterCard.TransponderType = Enums.TransponderType.NONE
          tmpMasterCard.TransponderUID = "FFFFFFFF"
          tmpMasterCard.Valid = False
          TempMasterCardDBConnector.Save(tmpMasterCard)
        End If
        ' In debug builds saving is optional; otherwise the database is always saved before the
        ' final Close.
        If ELS4PDA_DEBUG Then
          If MsgBox1("SAVE DATABASE.?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "") = MsgBoxResult.Yes Then
            DB_Save(True, False)
          End If
        Else
          DB_Save(True, False)
        End If

        splashF.Hide()
        MousePointer = 0
        Me.Close()
      End If
    End If
  End Sub


  Private MousePointerField As Integer
  ''' <summary>
  ''' Integer cursor code: 0 is the default cursor, 11 the wait cursor and 13 the app-starting
  ''' cursor; any other value raises error 5. Closing treats any value above 0 as busy.
  ''' </summary>
  Private Property MousePointer() As Integer
    Get
      Return MousePointerField
    End Get
    Set(ByVal Value As Integer)
      Dim ctlControl As Control

      MousePointerField = Value

      Select Case MousePointerField
        Case 0

          Cursor = Cursors.Default

        Case 11

          'hourglass

          Cursor = Cursors.WaitCursor

        Case 13

          'uparrow
          Cursor = Cursors.AppStarting

        Case Else
          Err().Raise(5)


      End Select

      Try
        ' The cursor is copied to each direct child control. Errors are swallowed, and DoEvents
        ' lets the new cursor paint before the long work that follows.
        For Each ctlControl In Controls
          ctlControl.Cursor = Cursor
        Next ctlControl
      Catch
      End Try

      DoEvents()
    End Set
  End Property

  ''' <summary>
  ''' Same re-entry guard and single- or double-click selection as the management button.
  ''' </summary>
  Private Sub PIC_OneButtonGo_Click(ByVal Sender As Object, ByVal e As EventArgs) _
   Handles PIC_OneButtonGo.Click
    Static doingClick1 As Boolean
    If ELS_MOBILE.SINGLECLICK Then
      If doingClick1 Then Exit Sub
      doingClick1 = True
      OneButtonGo_Show()
      doingClick1 = False
    End If
  End Sub

  Private Sub PIC_OneButtonGo_DoubleClick(ByVal Sender As Object, ByVal e As EventArgs) _
   Handles PIC_OneButtonGo.DoubleClick
    Static doingClick1 As Boolean
    If Not ELS_MOBILE.SINGLECLICK Then
      If doingClick1 Then Exit Sub
      doingClick1 = True
      OneButtonGo_Show()
      doingClick1 = False
    End If
  End Sub

  ''' <summary>
  ''' Opens the one-button-go configuration dialog modally, then restores the button image and
  ''' brings this form to the front.
  ''' </summary>
  Private Sub OneButtonGo_Show()
    PIC_OneButtonGo.Image = PIC_OneButtonGo2.Image
    PIC_OneButtonGo.Refresh()
    Me.MousePointer = 11
    Pause(200)
    obgconfigF.LoadForm()
    Me.MousePointer = 0
    obgconfigF.ShowDialog()
    Pause(50)

    PIC_OneButtonGo.Image = PIC_OneButtonGo2.InitialImage
    Me.TopMost = True
    Pause(50)
    Me.TopMost = False
  End Sub

  ''' <summary>
  ''' Demo mode skips the check. Otherwise date and time writing is enabled only when
  ''' ExecutedAsAdmin returns True.
  ''' </summary>
  Private Sub CheckIsAdmin()
    ' If in demomode not necessary
    If ELS_MOBILE.DEMO_MODE Then Return
    If ExecutedAsAdmin() = True Then
      SetWriteDateTime(True)
    Else
      SetWriteDateTime(False)
    End If
  End Sub

  Private Sub PIC_PcConnection_Click(ByVal Sender As Object, ByVal e As EventArgs) _
   Handles PIC_PcConnection.Click
    Static doingClick1 As Boolean
    If ELS_MOBILE.SINGLECLICK Then
      If doingClick1 Then Exit Sub
      doingClick1 = True
      PcConnection_Show()
      doingClick1 = False
    End If
  End Sub

  Private Sub PIC_PcConnection_DoubleClick(ByVal Sender As Object, ByVal e As EventArgs) _
   Handles PIC_PcConnection.DoubleClick
    Static doingClick1 As Boolean
    If Not ELS_MOBILE.SINGLECLICK Then
      If doingClick1 Then Exit Sub
      doingClick1 = True
      PcConnection_Show()
      doingClick1 = False
    End If
  End Sub

  ''' <summary>
  ''' Demo mode refuses the PC connection with a message and returns early. Otherwise, after the PC
  ''' client dialog closes, parameter 13 is read again so that a site number stored in the meantime
  ''' is passed to the comm object, and the to-do list is rebuilt.
  ''' </summary>
  Private Sub PcConnection_Show()
    PIC_PcConnection.Image = PIC_PcConnection2.Image
    PIC_PcConnection.Refresh()
    Me.MousePointer = 11
    Pause(200)
    If ELS_MOBILE.DEMO_MODE Then
      If ELS_MOBILE.LG_GR Then
        MsgBox1("ELSmobile im DEMO-Modus ohne gültige Lizenznummer.!", _
         MsgBoxStyle.Exclamation, "")

      Else
        MsgBox1("ELSmobile in DEMO-Mode without valid license number.!", _
         MsgBoxStyle.Exclamation, "")

      End If
      PIC_PcConnection.Image = PIC_PcConnection2.InitialImage
      Me.MousePointer = 0
      Exit Sub
    Else
      Dim tmpBuf(3) As Byte

      CheckIsAdmin()
      pcclientF.LoadForm()
      Me.MousePointer = 0
      pcclientF.ShowDialog()
      Pause(50)
      DB_GetParameter(13, tmpBuf(0))
      Dim tmpStr1 As String
      tmpStr1 = "00" + Mid$(ByteArrayToHexAscii(tmpBuf, False), 1, 6)
      Dim tmpStr2 As String

      If (tmpStr1 = "00FFFFFF") Then
        domcom.ANLAGEN_NR = -1 'no special SID was determined
        tmpStr2 = "FFFFFFFF"
      Else
        domcom.ANLAGEN_NR = valI(tmpStr1)
        tmpStr2 = str0(domcom.ANLAGEN_NR, 8, False)
      End If
      domcom.domcom5e.Set_SourceDevice(1, valHexStrI(tmpStr2))
      show_ToDo()
    End If
    PIC_PcConnection.Image = PIC_PcConnection2.InitialImage
    Me.TopMost = True
    Pause(50)
    Me.TopMost = False
  End Sub

  ''' <summary>
  ''' Scans device slots 0 to 199 and lists each stored device that has a to-do element in state
  ''' PCWROTEDATA. The list stays hidden while it is filled and is shown only when at least one
  ''' entry was added.
  ''' </summary>
  Sub show_ToDo()
    Me.MousePointer = 11
    Me.LST_ToDo.Visible = False
    Me.LST_ToDo.Items.Clear()

    For num As Byte = 0 To 199
      Dim dev As Device
      dev = DeviceDBConnector.Load(num)
      If Not dev Is Nothing Then
        If ToDoElementDBConnector.Exist(dev, ToDoElementState.PCWROTEDATA) Then
          ' A description whose first character code is 255 is shown as the serial number
          ' formatted by hex0 with width 8, inside "<0x...>".
          If dllMID(dev.Description, 1) <> 255 Then 'if it is not starting with an 255 than display the device description
            Me.LST_ToDo.Items.Add(RTrim(dev.Description))
          Else 'else display the device serial number
            Me.LST_ToDo.Items.Add("<0x" + hex0(dev.SerialNumber, 8) + ">")
          End If
        End If
      End If
    Next num

    If Me.LST_ToDo.Items.Count > 0 Then
      Me.LST_ToDo.Visible = True
    End If
    Me.MousePointer = 0
  End Sub

  Private Sub LST_ToDo_MinMax()
    If Me.isToDoListMaximized Then
      'Show other buttons
      Me.isToDoListMaximized = False
      Me.LAB_Management.Visible = True
      Me.LAB_OneButtonGo.Visible = True
      Me.LAB_PcConnection.Visible = True
      Me.btnInfo.Visible = True
      Me.btnExit.Visible = True

      Me.PIC_OneButtonGo.Visible = True
      Me.PIC_PcConnection.Visible = True
      Me.PIC_Management.Visible = True

      Me.LST_ToDo.Top = ToDoMin_TOP
      Me.LST_ToDo.Height = ToDoMin_HGH
    Else
      'Maximize listbox
      Me.isToDoListMaximized = True
      Me.LAB_Management.Visible = False
      Me.LAB_OneButtonGo.Visible = False
      Me.LAB_PcConnection.Visible = False
      Me.btnInfo.Visible = False
      Me.btnExit.Visible = False

      Me.PIC_OneButtonGo.Visible = False
      Me.PIC_PcConnection.Visible = False
      Me.PIC_Management.Visible = False

      Me.LST_ToDo.Top = ToDoMax_TOP
      Me.LST_ToDo.Height = ToDoMax_HGH
    End If
  End Sub

  Private Sub TimerExit_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerExit.Tick
    ' The timer is disabled first so the shutdown runs once per close request, and Unloading is
    ' set so the Close inside Form_OKClick is not cancelled again.
    TimerExit.Enabled = False
    Unloading = True 'secure application exit
    Form_OKClick()
  End Sub

  Private Sub mainF_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    ' Panel21's height becomes (Panel13.Height - 2) Mod 13; for example, a height of 100 gives 98
    ' Mod 13 = 7.
    Me.Panel21.Height = ((Me.Panel13.Height - 6) + 4) Mod 13
  End Sub
End Class
