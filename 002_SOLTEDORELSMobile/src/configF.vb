' Settings dialog where the user turns programming and reading options on or off, sets sound and
' single-click, changes the language, edits battery depassivation, and chooses the PC link (IR,
' network or serial) and the card reader's serial port and address. LoadForm fills the combos and
' captions once per instance. The Shown handler then loads stored values from the database and
' registry into shared globals, sets the check boxes from them, and calls regenerateComPorts to
' select the combo entries. Each check box handler updates its global, logs the change, and saves
' it with DB_SetProgParam or addReg. The two port handlers have their own re-entry flags, are
' muted by RegenerateInProgress, and also run whenever the matching address text box changes.
Option Strict Off
Option Explicit On

Imports SOLTEDOR.ELS.Mobile.FUNCTIONS1
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' The dialog ends through DialogResult: Cancel from Back (or from closing while shown), and OK
''' after a language change that saved the database.
''' </summary>
Friend Class configF
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Holds the last code assigned to MousePointer. It is stored before the code is checked, so it
	''' keeps even a rejected code.
	''' </summary>
	Private FrmMousePtr As Integer
	''' <summary>
	''' Maps a numeric pointer code to a cursor: 0 is default, 11 is wait and 13 is app-starting.
	''' Any other code raises runtime error 5 after the code has been stored. The cursor is copied
	''' to the form's direct child controls, and any exception from that loop is ignored.
	''' </summary>
	Private Property MousePointer() As Integer
		Get
			MousePointer = FrmMousePtr
		End Get
		Set(ByVal Value As Integer)
			FrmMousePtr = Value
			Select Case FrmMousePtr
				Case 0
					Me.Cursor = System.Windows.Forms.Cursors.Default
				Case 11
					Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
				Case 13
					Me.Cursor = System.Windows.Forms.Cursors.AppStarting
				Case Else
					Err.Raise(5)
			End Select
            Try
                For Each c As Control In Me.Controls
                    c.Cursor = Me.Cursor
                Next
            Catch
            End Try
            Pause(20)
        End Set
	End Property

    ''' <summary>
    ''' Clearing FormShown makes the next Shown event reload every setting. Setting DialogResult on
    ''' a modal form closes it.
    ''' </summary>
    Private Sub BUT_Back_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        FormShown = False
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
	
	''' <summary>
	''' Saves the LANGUAGE registry value before the picker dialog opens and compares it afterwards.
	''' Only a real change triggers the restart path: a message, closing the IR link, the splash
	''' screen, a database save, setting Unloading, and returning OK.
	''' </summary>
	Private Sub BUT_SelLanguage_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles BUT_SelLanguage.Click
		Dim ActualLanguage As String
        ActualLanguage = readReg("LANGUAGE")
		MousePointer = 11
		languageF.LoadForm()
		MousePointer = 0
		languageF.ShowDialog()
        Sleep(50)
        If readReg("LANGUAGE") <> ActualLanguage Then

            MsgBox1(Translation.Translate("txtRestart"), MsgBoxStyle.Information, "")

            soltedorComDll_closeIr()

            ' The form is disabled so the user cannot interact with it while the database save
            ' runs behind the splash screen.
            Me.Enabled = False
            splashF.LAB_Loading.Text = ".........."
            splashF.Show()
            splashF.BringToFront()
            splashF.Refresh()
            MousePointer = 11
            DB_Save(True, False)
            splashF.Hide()
            MousePointer = 0
            Unloading = True
            FormShown = False
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

	End Sub
	
	''' <summary>
	''' Creates a fresh depassivation form for each click, loads it before showing it modally, and
	''' closes it once the dialog returns.
	''' </summary>
	Private Sub BUT_EditDepassivation_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles BUT_EditDepassivation.Click
		MousePointer = 11
		Dim i As New BatteryDepassivF
		i.LoadForm()
		MousePointer = 0
		i.ShowDialog()
        Sleep(50)
        i.Close()
    End Sub
	
	''' <summary>
	''' Shared pattern for the option boxes: Checked writes only when the global is still False, so
	''' checking an option that is already on logs and stores nothing. Unchecked always sets the
	''' global False, logs, and stores 0.
	''' </summary>
	Private Sub CHK_Timezones_CheckStateChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Timezones.CheckStateChanged
		Dim s As String
		If CHK_Timezones.CheckState = CheckState.Checked Then
			If Not PROGRAM_TIMEZONES Then
				PROGRAM_TIMEZONES = True
				s = "user: set PROGRAM TIMZONES to TRUE [0008]"
				PDA_log(s)
				DB_SetProgParam(PROG_TIMEZONES, 1)
			Else
				'nop
			End If
		Else
			PROGRAM_TIMEZONES = False
			s = "user: set PROGRAM TIMZONES to FALSE [0009]"
			PDA_log(s)
			DB_SetProgParam(PROG_TIMEZONES, 0)
		End If
	End Sub
	
	''' <summary>
	''' Same pattern as the time zone box, applied to the holidays flag and its database parameter.
	''' </summary>
	Private Sub CHK_Holidays_CheckStateChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Holidays.CheckStateChanged
		Dim s As String
		If CHK_Holidays.CheckState = CheckState.Checked Then
			If Not PROGRAM_HOLIDAYS Then
				PROGRAM_HOLIDAYS = True
				s = "user: set PROGRAM HOLIDAYS to TRUE [0010]"
				PDA_log(s)
				DB_SetProgParam(PROG_HOLIDAYS, 1)
			Else
				'nop
			End If
		Else
			PROGRAM_HOLIDAYS = False
			s = "user: set PROGRAM HOLIDAYS to FALSE [0011]"
			PDA_log(s)
			DB_SetProgParam(PROG_HOLIDAYS, 0)
		End If
	End Sub
	
	''' <summary>
	''' Same pattern, applied to the vacations flag.
	''' </summary>
	Private Sub CHK_Vacations_CheckStateChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Vacations.CheckStateChanged
		Dim s As String
		If CHK_Vacations.CheckState = CheckState.Checked Then
			If Not PROGRAM_VACATIONS Then
				PROGRAM_VACATIONS = True
				s = "user: set PROGRAM VACATIONS to TRUE [0012]"
				PDA_log(s)
				DB_SetProgParam(PROG_VACATIONS, 1)
			Else
				'nop
			End If
		Else
			PROGRAM_VACATIONS = False
			s = "user: set PROGRAM VACATIONS to FALSE [0013]"
			PDA_log(s)
			DB_SetProgParam(PROG_VACATIONS, 0)
		End If
	End Sub
	
	''' <summary>
	''' Same pattern, applied to READ_EVENTS and PROG_EVENTS.
	''' </summary>
	Private Sub CHK_Events_CheckStateChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Events.CheckStateChanged
		Dim s As String
		If CHK_Events.CheckState = CheckState.Checked Then
			If Not READ_EVENTS Then
				READ_EVENTS = True
				s = "user: set READ EVENTS to TRUE [0013]"
				PDA_log(s)
				DB_SetProgParam(PROG_EVENTS, 1)
			Else
				'nop
			End If
		Else
			READ_EVENTS = False
			s = "user: set READ EVENTS to FALSE [0014]"
			PDA_log(s)
			DB_SetProgParam(PROG_EVENTS, 0)
		End If
	End Sub
	
	''' <summary>
	''' Same pattern, applied to the time-and-date flag.
	''' </summary>
	Private Sub chkDateTime_CheckStateChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles chkDateTime.CheckStateChanged
		Dim s As String
		If chkDateTime.CheckState = CheckState.Checked Then
			If Not PROGRAM_TIMEANDDATE Then
				PROGRAM_TIMEANDDATE = True
				s = "user: set PROGRAM TIMEANDDATE to TRUE [0015]"
				PDA_log(s)
				DB_SetProgParam(PROG_TIMEANDDATE, 1)
			Else
				'nop
			End If
		Else
			PROGRAM_TIMEANDDATE = False
			s = "user: set PROGRAM TIMEANDDATE to FALSE [0016]"
			PDA_log(s)
			DB_SetProgParam(PROG_TIMEANDDATE, 0)
		End If
	End Sub
	
	''' <summary>
	''' Same pattern, applied to the transponder flag.
	''' </summary>
	Private Sub CHK_Transponders_CheckStateChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Transponders.CheckStateChanged
		Dim s As String
		If CHK_Transponders.CheckState = CheckState.Checked Then
			If Not PROGRAM_TRANSPONDERS Then
				PROGRAM_TRANSPONDERS = True
				s = "user: set PROGRAM TRANSPONDERS to TRUE [0017]"
				PDA_log(s)
				DB_SetProgParam(PROG_TRANSPONDERS, 1)
			Else
				'nop
			End If
		Else
			PROGRAM_TRANSPONDERS = False
			s = "user: set PROGRAM TRANSPONDERS to FALSE [0018]"
			PDA_log(s)
			DB_SetProgParam(PROG_TRANSPONDERS, 0)
		End If
	End Sub
	
	''' <summary>
	''' Same pattern, applied to the SPS flag.
	''' </summary>
	Private Sub CHK_Sps_CheckStateChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Sps.CheckStateChanged
		Dim s As String
		If CHK_Sps.CheckState = CheckState.Checked Then
			If Not PROGRAM_SPS Then
				PROGRAM_SPS = True
				s = "user: set PROGRAM SPS to TRUE [0019]"
				PDA_log(s)
				DB_SetProgParam(PROG_SPS, 1)
			Else
				'nop
			End If
		Else
			PROGRAM_SPS = False
			s = "user: set PROGRAM SPS to FALSE [0020]"
			PDA_log(s)
			DB_SetProgParam(PROG_SPS, 0)
		End If
	End Sub
    ''' <summary>
    ''' Sound is saved to the registry as the text TRUE or FALSE rather than to the database.
    ''' configF_Shown reads it back by comparing the value exactly with "TRUE".
    ''' </summary>
    Private Sub CHK_Sound_CheckStateChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles chkSound.CheckStateChanged
		Dim s1,  s2 As String
		If chkSound.CheckState = CheckState.Checked Then
			If Not SOUND Then
				SOUND = True
				s1 = "user: set SOUND to TRUE [0021]"
				PDA_log(s1)
				addReg("SOUND", "TRUE")
			Else
				'nop
			End If
		Else
			SOUND = False
			s2 = "user: set SOUND to FALSE [0022]"
            PDA_log(s2)
            addReg("SOUND", "FALSE")
		End If
	End Sub
	
	''' <summary>
	''' Saved to the registry like sound. configF_Shown sets this box from the SINGLECLICK global as
	''' it stands and does not read the registry.
	''' </summary>
	Private Sub chkSingleClick_CheckStateChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles chkSingleClick.CheckStateChanged
		Dim s1,  s2 As String
		If chkSingleClick.CheckState = CheckState.Checked Then
			If Not SINGLECLICK Then
				SINGLECLICK = True
				s1 = "user: set SINGLECLICK to TRUE [0023]"
				PDA_log(s1)
				addReg("SINGLECLICK", "TRUE")
			Else
				'nop
			End If
		Else
			SINGLECLICK = False
			s2 = "user: set SINGLECLICK to FALSE [0024]"
            PDA_log(s2)
            addReg("SINGLECLICK", "FALSE")
		End If
	End Sub

    ''' <summary>
    ''' Item data is the port number (index 0 maps to 1, and so on up to 16). Picking index 2 gives
    ''' 3 and stores "COM3:" only if it differs from the current value. Anything outside 1 to 16
    ''' falls back to "COM1:". RegenerateInProgress does not guard this handler, so the selection
    ''' made in regenerateComPorts writes "COM1:" when the stored port was out of range.
    ''' </summary>
    Private Sub CMB_IrActisysPort_SelectedIndexChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CMB_IrActisysPort.SelectedIndexChanged
        Dim port As Integer
        port = VB6.GetItemData(Me.CMB_IrActisysPort, Me.CMB_IrActisysPort.SelectedIndex)
        If port > 0 And port < 17 Then
            If ActisysComPort <> port Then
                ActisysComPort = port
                addReg("ACTISYS_COMPORT", "COM" & port & ":")
            End If
        Else
            ActisysComPort = 1
            addReg("ACTISYS_COMPORT", "COM1:")
        End If
    End Sub

    ''' <summary>
    ''' Item data 0 is IR, 1 is network and 2 is serial. Both link flags are cleared in the globals
    ''' and in the communication library first, so exactly one mode is set again at the end.
    ''' </summary>
    Private Sub CMB_IrPcPort_SelectedIndexChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CMB_IrPcPort.SelectedIndexChanged

        ' Skips the handler while regenerateComPorts sets selections, and blocks re-entry caused
        ' by DoEvents or by the TextChanged redirect.
        If RegenerateInProgress = True Then Exit Sub
        If RegenerateInProgress_IrPcPort = True Then Exit Sub
        RegenerateInProgress_IrPcPort = True

        MousePointer = 11
        ' Lets the wait cursor paint. Any events that run during this call are stopped by the flag
        ' set just above.
        DoEvents()

        Dim port As Integer
        port = VB6.GetItemData(Me.CMB_IrPcPort, Me.CMB_IrPcPort.SelectedIndex)

        ACTIVESYNC = False
        PCINFRARED = False
        soltedorComDll_setPCINFRARED(0)
        soltedorComDll_setACTIVESYNC(0)
        ' For IR and serial, the address box must hold COM plus a port: "COM4" leaves "4", which
        ' is probed. Success stores "COM4" and colours the box green. A failed probe, a missing
        ' COM prefix or any exception resets the port to 1 and colours the box red.
        If port <> 1 Then
            Try
                If Microsoft.VisualBasic.Left(TXT_IrPcPortAddress.Text, 3) = "COM" Then
                    PCcomPort = Microsoft.VisualBasic.Right(TXT_IrPcPortAddress.Text, TXT_IrPcPortAddress.Text.Length - 3)
                    If prepare_Communication2(PCcomPort, False, 5) = True Then
                        addReg("PC_COMPORTADDR", "COM" & PCcomPort)
                        TXT_IrPcPortAddress.BackColor = Color.LightGreen
                        cleanup_Communication()
                    Else
                        PCcomPort = 1
                        TXT_IrPcPortAddress.BackColor = Color.Red
                    End If
                Else
                    PCcomPort = 1
                    TXT_IrPcPortAddress.BackColor = Color.Red
                End If
            Catch ex As Exception
                PCcomPort = 1
                TXT_IrPcPortAddress.BackColor = Color.Red
            End Try
        End If

        ' The serial probe above runs for IR as well. Only IR then sets the PC infrared flag.
        If port = 0 Then
            addReg("PC_COMPORT", "IR")
            soltedorComDll_setPCINFRARED(1)
            PCINFRARED = True
        ElseIf port = 2 Then
            addReg("PC_COMPORT", "COM")
        Else
            PCcomPort = 1
            HOSTADDR = TXT_IrPcPortAddress.Text
            soltedorComDll_setHOSTADDR(HOSTADDR)
            addReg("PC_COMPORT", "NET (TCP/IP)")
            addReg("PC_COMPORTADDR", HOSTADDR)
            TXT_IrPcPortAddress.BackColor = Color.White
            soltedorComDll_setACTIVESYNC(1)
            ACTIVESYNC = True
        End If

        MousePointer = 0

        RegenerateInProgress_IrPcPort = False

    End Sub

    Private Sub TXT_IrPcPortAddress_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_IrPcPortAddress.TextChanged
        ' Every edit of the address re-runs the port handler, so each keystroke probes again or,
        ' in network mode, stores the partial host text.
        CMB_IrPcPort_SelectedIndexChanged(TXT_IrPcPortAddress, New System.EventArgs)
    End Sub


    ''' <summary>
    ''' True while regenerateComPorts changes selections and text in code, so both port handlers
    ''' exit at once instead of probing and writing the registry.
    ''' </summary>
    Private RegenerateInProgress As Boolean
    Private RegenerateInProgress_TLPort As Boolean
    Private RegenerateInProgress_IrPcPort As Boolean
    ''' <summary>
    ''' Copies stored settings into the controls. Indexes are port minus 1 because LoadForm gave
    ''' item data i to index i - 1. It also shows the card reader status through colours: green when
    ''' found, red when no reader answers.
    ''' </summary>
    Private Sub regenerateComPorts()

        RegenerateInProgress = True
        regenerateComPortsINVISIBLE()

        If ActisysComPort > 0 And ActisysComPort < 17 Then
            Me.CMB_IrActisysPort.SelectedIndex = ActisysComPort - 1
        Else
            Me.CMB_IrActisysPort.SelectedIndex = 0
        End If
        DoEvents()

        If ActiveCardReader.ConfiguratedSerialPortNumber > 0 And ActiveCardReader.ConfiguratedSerialPortNumber < 17 Then
            Me.CMB_TLPort.SelectedIndex = ActiveCardReader.ConfiguratedSerialPortNumber - 1
        Else
            CMB_TLPort.SelectedIndex = 0
        End If
        DoEvents()

        TextBoxUSBSerialNr.Enabled = False
        ' With a USB reader present, its type and serial appear in the USB box and the serial
        ' address box is cleared. Otherwise they go into the serial address box in the two-char,
        ' dot, eight-char layout that CMB_TLPort_SelectedIndexChanged parses back.
        If HIDCardReader.IfCardReaderExist() = True Then
            TXT_TLPortAddress.Text = ""
            TXT_TLPortAddress.BackColor = Color.White
            Me.CMB_TLPort.BackColor = Color.White
            TextBoxUSBSerialNr.Text = hex0(ActiveCardReader.Type, 2) & "." & hex0(ActiveCardReader.SerialNumber, 8)
            TextBoxUSBSerialNr.BackColor = Color.LightGreen
        Else
            TextBoxUSBSerialNr.Text = ""
            TextBoxUSBSerialNr.BackColor = Color.White
            TXT_TLPortAddress.Text = hex0(ActiveCardReader.Type, 2) & "." & hex0(ActiveCardReader.SerialNumber, 8)

            If SerialCardReader.IfCardReaderExist() = True Then
                TXT_TLPortAddress.BackColor = Color.LightGreen
                Me.CMB_TLPort.BackColor = Color.LightGreen
            Else
                TextBoxUSBSerialNr.BackColor = Color.Red
                Me.CMB_TLPort.BackColor = Color.Red
                TXT_TLPortAddress.BackColor = Color.Red
            End If
        End If

        DoEvents()

        soltedorComDll_setPROGINFRARED(1)
        cleanup_Communication()

        ' Picks the PC link entry from the globals: network shows HOSTADDR, otherwise "COM" plus
        ' PCcomPort with IR or serial selected. The TextChanged and SelectedIndexChanged events
        ' raised here exit early under the guard.
        If ACTIVESYNC Then
            CMB_IrPcPort.SelectedIndex = 1
            TXT_IrPcPortAddress.Text = HOSTADDR
            TXT_IrPcPortAddress.BackColor = Color.White
        Else
            TXT_IrPcPortAddress.Text = "COM" & PCcomPort
            TXT_IrPcPortAddress.BackColor = Color.LightGreen
            If PCINFRARED Then
                Me.CMB_IrPcPort.SelectedIndex = 0
            Else
                Me.CMB_IrPcPort.SelectedIndex = 2
            End If
        End If

        DoEvents()

        ' From here on, user changes to the port combos and address boxes run their handlers
        ' again.
        RegenerateInProgress = False
    End Sub

    ''' <summary>
    ''' Set on the first Shown so later Shown events skip reinitialisation. Cleared by Back, by a
    ''' language change and by LoadForm.
    ''' </summary>
    Dim FormShown As Boolean
    Private Sub configF_Shown(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        If FormShown = True Then Exit Sub

        FormShown = True

        BUT_SelLanguage.Text = readReg("LANGUAGE")

        'PROGRAMMIERUNGSPARAMETER ermitteln
        PROGRAM_TIMEANDDATE = False
        PROGRAM_TIMEZONES = False
        PROGRAM_HOLIDAYS = False
        PROGRAM_VACATIONS = False
        READ_EVENTS = False
        PROGRAM_SPS = False
        PROGRAM_TRANSPONDERS = False
        SOUND = False
        ' Any stored parameter greater than 0 counts as on; 0 or a negative value counts as off.
        If DB_GetProgParam(PROG_TIMEANDDATE) > 0 Then
            PROGRAM_TIMEANDDATE = True
        End If
        If DB_GetProgParam(PROG_TIMEZONES) > 0 Then
            PROGRAM_TIMEZONES = True
        End If
        If DB_GetProgParam(PROG_HOLIDAYS) > 0 Then
            PROGRAM_HOLIDAYS = True
        End If
        If DB_GetProgParam(PROG_VACATIONS) > 0 Then
            PROGRAM_VACATIONS = True
        End If
        If DB_GetProgParam(PROG_EVENTS) > 0 Then
            READ_EVENTS = True
        End If
        If DB_GetProgParam(PROG_SPS) > 0 Then
            PROGRAM_SPS = True
        End If
        If DB_GetProgParam(PROG_TRANSPONDERS) > 0 Then
            PROGRAM_TRANSPONDERS = True
        End If
        If readReg("SOUND") = "TRUE" Then
            SOUND = True
        End If

        ' Setting CheckState raises the handlers above. Since the globals already match, Checked
        ' reaches the no-op branch, while a real change to Unchecked logs and stores 0 again.
        If PROGRAM_TIMEANDDATE = True Then
            Me.chkDateTime.CheckState = CheckState.Checked
        Else
            Me.chkDateTime.CheckState = CheckState.Unchecked
        End If
        If PROGRAM_TIMEZONES = True Then
            Me.CHK_Timezones.CheckState = CheckState.Checked
        Else
            Me.CHK_Timezones.CheckState = CheckState.Unchecked
        End If
        If PROGRAM_HOLIDAYS = True Then
            Me.CHK_Holidays.CheckState = CheckState.Checked
        Else
            Me.CHK_Holidays.CheckState = CheckState.Unchecked
        End If
        If PROGRAM_VACATIONS = True Then
            Me.CHK_Vacations.CheckState = CheckState.Checked
        Else
            Me.CHK_Vacations.CheckState = CheckState.Unchecked
        End If
        If READ_EVENTS = True Then
            Me.CHK_Events.CheckState = CheckState.Checked
        Else
            Me.CHK_Events.CheckState = CheckState.Unchecked
        End If
        If PROGRAM_SPS = True Then
            Me.CHK_Sps.CheckState = CheckState.Checked
        Else
            Me.CHK_Sps.CheckState = CheckState.Unchecked
        End If
        If PROGRAM_TRANSPONDERS = True Then
            Me.CHK_Transponders.CheckState = CheckState.Checked
        Else
            Me.CHK_Transponders.CheckState = CheckState.Unchecked
        End If

        ' Authentication is offered only when a USB desk reader is detected.
        If HIDCardReader.IfCardReaderExist() = True Then
            Me.Button_Auth.Enabled = True
        Else
            Me.Button_Auth.Enabled = False
        End If
        Me.chkSound.Checked = SOUND
        Me.chkSingleClick.Checked = SINGLECLICK

        ' Uses the shared ScreenMousePointer rather than this form's property while the ports are
        ' probed.
        ScreenMousePointer = 11
        Pause(50)

        regenerateComPorts()

        ScreenMousePointer = 0

    End Sub
    Dim FormLoaded As Boolean
    ''' <summary>
    ''' Runs once per instance until Disposed clears FormLoaded. A caller's explicit call followed
    ''' by the Load event therefore fills the combos only once. Item data 0/1/2 on the PC link combo
    ''' are the values the port handler tests.
    ''' </summary>
    Sub LoadForm()
        If FormLoaded Then Exit Sub
        FormLoaded = True
        Dim i As Integer

        With Me.CMB_IrPcPort
            .Items.Add("IR (ACT-IR220L+)")
            VB6.SetItemData(Me.CMB_IrPcPort, 0, 0)
            .Items.Add("NET (TCP/IP)")
            VB6.SetItemData(Me.CMB_IrPcPort, 1, 1)
            .Items.Add("COM (RS232)")
            VB6.SetItemData(Me.CMB_IrPcPort, 2, 2)
        End With

        With Me.CMB_IrActisysPort
            For i = 1 To 16
                .Items.Add(using1I("COM#:", i))
                VB6.SetItemData(Me.CMB_IrActisysPort, i - 1, i)
            Next
        End With

        With Me.CMB_TLPort
            For i = 1 To 16
                .Items.Add(using1I("COM#:", i))
                VB6.SetItemData(Me.CMB_TLPort, i - 1, i)
            Next
        End With

        Me.Text = Format2(AppTitle, Translation.Translate("txtSetupSmallCaps"))

        Me.FRA_Setup.Text = Translation.Translate("txtSetup")
        Me.LAB_Title.Text = Translation.Translate("txtSetupSmallCaps")
        Me.LAB_IrPcPort.Text = Translation.Translate("txtIrPort")
        Me.LAB_IrPcPortAddress.Text = Translation.Translate("txtIrPortAddress")
        Me.LAB_TLPort.Text = Translation.Translate("txtTLPort")
        Me.LAB_TLPortAddress.Text = Translation.Translate("txtTL_SNR")
        Me.LabelUSBSerialNr.Text = Translation.Translate("txtTL_USB_SNR")

        Me.LAB_Language.Text = Translation.Translate("txtLanguage")

        Me.FRA_OneButtonGo.Text = Translation.Translate("txtOneButtonGo")
        Me.chkDateTime.Text = Translation.Translate("txtSynTimDat")
        Me.CHK_Timezones.Text = Translation.Translate("txtWriTim")
        Me.CHK_Holidays.Text = Translation.Translate("txtWriHol")
        Me.CHK_Vacations.Text = Translation.Translate("txtWriVac")
        Me.CHK_Events.Text = Translation.Translate("txtReaEvt")
        Me.CHK_Sps.Text = Translation.Translate("txtProgSPS")
        Me.CHK_Transponders.Text = Translation.Translate("txtWriTrd")
        Me.frmSound.Text = Translation.Translate("txtSound")
        Me.chkSound.Text = Translation.Translate("txtSound")
        Me.frmOther.Text = Translation.Translate("txt_Other")
        Me.chkSingleClick.Text = Translation.Translate("txt_SingleClick")
        Me.LAB_WeeklyBatteryDepassivation.Text = Translation.Translate("txt_WeeklyBatteryDepassivation")
        Me.BUT_EditDepassivation.Text = Translation.Translate("subEdit")

        Me.btnBack.Text = Translation.Translate("Back")

        ' Resetting FormShown here makes the Shown event after a load run the full initialisation.
        Me.FormShown = False
    End Sub

    Private Sub configF_Load(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadForm()
    End Sub

    ''' <summary>
    ''' Closing the form while shown goes through Back, so FormShown is cleared and the result is
    ''' Cancel.
    ''' </summary>
    Private Sub configF_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Me.FormShown Then
            BUT_Back_Click(btnBack, New EventArgs)
        End If
    End Sub
    Private Sub configF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        FormLoaded = False
    End Sub

    ''' <summary>
    ''' The selected port is stored in the reader object and the registry before the address is
    ''' checked, so a bad address still saves the port. The address must be 11 chars after trimming,
    ''' with a dot at index 2.
    ''' </summary>
    Private Sub CMB_TLPort_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_TLPort.SelectedIndexChanged

        If Me.RegenerateInProgress = True Then Exit Sub
        If Me.RegenerateInProgress_TLPort = True Then Exit Sub
        RegenerateInProgress_TLPort = True

        MousePointer = 11
        DoEvents()

        Dim port As Integer = VB6.GetItemData(Me.CMB_TLPort, Me.CMB_TLPort.SelectedIndex)


        ActiveCardReader.ConfiguratedSerialPortNumber = port
        FUNCTIONS1.addReg("TLPORT", "COM" & port & ":")

        Dim x As String = TXT_TLPortAddress.Text.Trim
        If x.Length = 11 Then
            If x.Chars(2) = "." Then
                Try
                    ' Both parts are parsed as hex: "1A.0012ABCD" gives Type 26 and SerialNumber
                    ' 1223629. Eight hex digits above 7FFFFFFF come out negative ("FFFFFFFF" gives
                    ' -1), and a non-hex char throws, which the Catch turns red.
                    ActiveCardReader.Type = Integer.Parse(Microsoft.VisualBasic.Left(x, 2), Globalization.NumberStyles.HexNumber)
                    ActiveCardReader.SerialNumber = Integer.Parse(Microsoft.VisualBasic.Right(x, 8), Globalization.NumberStyles.HexNumber)

                    ' The untrimmed text is stored, even though the trimmed copy was validated.
                    addReg("TLPORTADDR", TXT_TLPortAddress.Text)

                    ' Light yellow means the address parsed but no reader answered. Green on both
                    ' controls means a serial reader was found; otherwise only the combo turns
                    ' red.
                    Me.TXT_TLPortAddress.BackColor = Color.LightYellow
                    If SerialCardReader.IfCardReaderExist() = True Then
                        Me.TXT_TLPortAddress.BackColor = Color.LightGreen
                        Me.CMB_TLPort.BackColor = Color.LightGreen
                    Else
                        Me.CMB_TLPort.BackColor = Color.Red
                    End If

                    soltedorComDll_setPROGINFRARED(1)
                    cleanup_Communication()


                Catch ex As Exception
                    Me.TXT_TLPortAddress.BackColor = Color.Red
                End Try

            Else
                Me.TXT_TLPortAddress.BackColor = Color.Red
            End If
        Else
            Me.TXT_TLPortAddress.BackColor = Color.Red
        End If

        MousePointer = 0

        RegenerateInProgress_TLPort = False
    End Sub

    Private Sub TXT_TLPortAddress_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_TLPortAddress.TextChanged
        ' Each keystroke re-runs the port handler, so the box stays red until the text is 11 valid
        ' chars.
        CMB_TLPort_SelectedIndexChanged(TXT_TLPortAddress, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Init results: 0 means already authenticated, 1 means authenticated now, -1 means no reader
    ''' and -5 means a communication error. Any other code shows no message. The translation keys
    ''' are the English sentences themselves.
    ''' </summary>
    Private Sub Button_Auth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Auth.Click

        MousePointer = 11
        DoEvents()
        Dim MRHA As Integer = HIDCardReader.Init()
        MousePointer = 0
        DoEvents()

        Select Case MRHA
            Case 0
                MsgBox1(Translation.Translate("desk reader already authenticated"), MsgBoxStyle.Exclamation, "")
            Case 1
                MsgBox1(Translation.Translate("desk reader is Authenticated now"), MsgBoxStyle.Exclamation, "")
            Case -1
                MsgBox1(Translation.Translate("No desk reader found"), MsgBoxStyle.Exclamation, "")
            Case -5
                MsgBox1(Translation.Translate("desk reader communication error"), MsgBoxStyle.Exclamation, "")

        End Select
    End Sub

End Class
