' Settings dialog for the one-button-go run. It lets the user choose which steps to program or
' read: time and date, time zones, holidays, vacations, events, SPS and transponders. On Shown it
' loads each step's on/off value from the database into the shared flags and mirrors them into
' checkboxes; the CheckStateChanged handlers then keep the flags in step with every later toggle.
' The checkboxes stay locked until a password check passes. Clicking the start picture (single or
' double click, chosen by SINGLECLICK) or pressing F8 opens OnebuttongoF modally, and an OK result
' from that dialog is passed back as this form's own DialogResult.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class obgconfigF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Last code passed to MousePointer; the getter returns it unchanged.
    ''' </summary>
    Private FrmMousePtr As Integer
    Private FormLoaded As Boolean

    Private Property MousePointer() As Integer
        Get
            MousePointer = FrmMousePtr
        End Get
        Set(ByVal Value As Integer)
            ' Only the codes 0 (default), 11 (wait) and 13 (app starting) are accepted. Any other
            ' value raises error 5 after the code has already been stored in FrmMousePtr.
            FrmMousePtr = Value
            Select Case (FrmMousePtr)
                Case 0
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                Case 11
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Case 13
                    Me.Cursor = System.Windows.Forms.Cursors.AppStarting
                Case Else
                    Err.Raise(5)
            End Select
            ' Each child control gets the form's cursor so the cursor does not change when it
            ' moves over a control. Any failure while doing this is swallowed, so the cursor
            ' switch itself always takes effect.
            Dim ctl As Windows.Forms.Control
            Try
                For Each ctl In Me.Controls
                    ctl.Cursor = Me.Cursor
                Next ctl
            Catch
            End Try
            ' The short pause runs after every cursor change, so the new cursor is in place before
            ' the caller goes on to slow work.
            FUNCTIONS1.Pause(20)
        End Set
    End Property

    Private Sub obgConfigF_Shown(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' A fixed eight-character test password is checked first. A positive result unlocks the
        ' checkboxes without asking. Otherwise they unlock only if PasswordOK was set earlier by
        ' PIC_Key_Click, and the key picture stays visible as the way to unlock.
        Dim TestPW$
        TestPW$ = New String(DLL_DECLARES.dllChr(0), 8)
        If DLL_DECLARES.DB_CheckPassword(TestPW$) > 0 Then
            Enable_Buttons(True)
            PIC_Key.Visible = False
        Else
            If PasswordOK = True Then
                Enable_Buttons(True)
                PIC_Key.Visible = False
            Else
                Enable_Buttons(False)
                PIC_Key.Visible = True
            End If
        End If
        ' Programmier-Parameter einlesen für One-Button-Go
        PROGRAM_TIMEANDDATE = False
        ' All flags are cleared first, so a step the database reports as 0 or less ends up off
        ' rather than keeping an older value.
        PROGRAM_TIMEZONES = False
        PROGRAM_HOLIDAYS = False
        PROGRAM_VACATIONS = False
        READ_EVENTS = False
        PROGRAM_SPS = False
        PROGRAM_TRANSPONDERS = False
        ' Programmier-Parameter der DB einlesen / 1: Programmieren, 0: nicht programmieren
        If DLL_DECLARES.DB_GetProgParam(PROG_TIMEANDDATE) > 0 Then PROGRAM_TIMEANDDATE = True
        If DLL_DECLARES.DB_GetProgParam(PROG_TIMEZONES) > 0 Then PROGRAM_TIMEZONES = True
        If DLL_DECLARES.DB_GetProgParam(PROG_HOLIDAYS) > 0 Then PROGRAM_HOLIDAYS = True
        If DLL_DECLARES.DB_GetProgParam(PROG_VACATIONS) > 0 Then PROGRAM_VACATIONS = True
        If DLL_DECLARES.DB_GetProgParam(PROG_EVENTS) > 0 Then READ_EVENTS = True
        If DLL_DECLARES.DB_GetProgParam(PROG_SPS) > 0 Then PROGRAM_SPS = True
        If DLL_DECLARES.DB_GetProgParam(PROG_TRANSPONDERS) > 0 Then PROGRAM_TRANSPONDERS = True
        ' Setting CheckState fires the matching CheckStateChanged handler, which writes the same
        ' value back into its flag, so the flags and boxes agree after this block.
        If ELS_MOBILE.PROGRAM_TIMEANDDATE = True Then chkTimeDate.CheckState = CheckState.Checked Else chkTimeDate.CheckState = CheckState.Unchecked
        If ELS_MOBILE.PROGRAM_TIMEZONES = True Then chkTimezones.CheckState = CheckState.Checked Else chkTimezones.CheckState = CheckState.Unchecked
        If ELS_MOBILE.PROGRAM_HOLIDAYS = True Then CHK_Holidays.CheckState = CheckState.Checked Else CHK_Holidays.CheckState = CheckState.Unchecked
        If ELS_MOBILE.PROGRAM_VACATIONS = True Then CHK_Vacations.CheckState = CheckState.Checked Else CHK_Vacations.CheckState = CheckState.Unchecked
        If ELS_MOBILE.READ_EVENTS = True Then CHK_Events.CheckState = CheckState.Checked Else CHK_Events.CheckState = CheckState.Unchecked
        If ELS_MOBILE.PROGRAM_SPS = True Then CHK_Sps.CheckState = CheckState.Checked Else CHK_Sps.CheckState = CheckState.Unchecked
        If ELS_MOBILE.PROGRAM_TRANSPONDERS = True Then CHK_Transponders.CheckState = CheckState.Checked Else CHK_Transponders.CheckState = CheckState.Unchecked
    End Sub

    ''' <summary>
    ''' Runs once per form instance: it is called from Load and may also be called directly by other
    ''' code, and the FormLoaded guard skips the second call. The window title is AppTitle combined
    ''' with the translated one-button-go text through Format2.
    ''' </summary>
    Public Sub LoadForm()
        If FormLoaded = True Then Exit Sub
        FormLoaded = True
        Me.Text = FUNCTIONS1.Format2(AppTitle, Translation.Translate("txtOneButtonGo"))
        PIC_Key.Cursor = System.Windows.Forms.Cursors.Hand
        PIC_OneButtonGo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBack.Text = Translation.Translate("Back")
        frmOneButtonGo.Text = Translation.Translate("txtOneButtonGo")
        chkTimeDate.Text = Translation.Translate("txtSynTimDat")
        chkTimezones.Text = Translation.Translate("txtWriTim")
        CHK_Holidays.Text = Translation.Translate("txtWriHol")
        CHK_Vacations.Text = Translation.Translate("txtWriVac")
        CHK_Events.Text = Translation.Translate("txtReaEvt")
        CHK_Sps.Text = Translation.Translate("txtProgSPS")
        CHK_Transponders.Text = Translation.Translate("txtWriTrd")
    End Sub

    Private Sub obgConfigF_Load(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadForm()
    End Sub

    Private Sub obgconfigF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clearing the guard lets LoadForm apply the captions again the next time the form is set
        ' up.
        FormLoaded = False
    End Sub

    Private Sub chkTimezones_CheckStateChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles chkTimezones.CheckStateChanged
        ' Keeps the time-zone flag equal to the box state. The six handlers below do the same for
        ' their own steps.
        If chkTimezones.CheckState = CheckState.Checked Then
            PROGRAM_TIMEZONES = True
        Else
            PROGRAM_TIMEZONES = False
        End If
    End Sub

    Private Sub CHK_Holidays_CheckStateChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CHK_Holidays.CheckStateChanged
        If CHK_Holidays.CheckState = CheckState.Checked Then
            PROGRAM_HOLIDAYS = True
        Else
            PROGRAM_HOLIDAYS = False
        End If
    End Sub

    Private Sub CHK_Vacations_CheckStateChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CHK_Vacations.CheckStateChanged
        If CHK_Vacations.CheckState = CheckState.Checked Then
            PROGRAM_VACATIONS = True
        Else
            PROGRAM_VACATIONS = False
        End If
    End Sub

    Private Sub CHK_Events_CheckStateChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CHK_Events.CheckStateChanged
        If CHK_Events.CheckState = CheckState.Checked Then
            READ_EVENTS = True
        Else
            READ_EVENTS = False
        End If
    End Sub

    Private Sub chkTimeDate_CheckStateChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles chkTimeDate.CheckStateChanged
        If chkTimeDate.CheckState = CheckState.Checked Then
            PROGRAM_TIMEANDDATE = True
        Else
            PROGRAM_TIMEANDDATE = False
        End If
    End Sub

    Private Sub CHK_Transponders_CheckStateChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CHK_Transponders.CheckStateChanged
        If CHK_Transponders.CheckState = CheckState.Checked Then
            PROGRAM_TRANSPONDERS = True
        Else
            PROGRAM_TRANSPONDERS = False
        End If
    End Sub

    Private Sub CHK_Sps_CheckStateChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles CHK_Sps.CheckStateChanged
        If CHK_Sps.CheckState = CheckState.Checked Then
            PROGRAM_SPS = True
        Else
            PROGRAM_SPS = False
        End If
    End Sub

    Private Sub PIC_Key_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PIC_Key.Click
        ' A successful check is remembered in PasswordOK, so the Shown handler unlocks the boxes
        ' on later openings without asking again.
        If DLL_FUNCTIONS.checkPassword() Then
            PasswordOK = True
            Enable_Buttons(True)
            PIC_Key.Visible = False
        End If
    End Sub

    Private Sub PIC_OneButtonGo_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PIC_OneButtonGo.Click
        ' Static flag that survives between calls. It stops a second click from starting a new run
        ' while OneButtonGo_Start is still running.
        Static InClick_1 As Boolean
        If SINGLECLICK = True Then
            If InClick_1 = True Then Exit Sub
            InClick_1 = True
            OneButtonGo_Start()
            InClick_1 = False
        End If
    End Sub

    Private Sub PIC_OneButtonGo_DoubleClick(ByVal Sender As Object, ByVal e As System.EventArgs) Handles PIC_OneButtonGo.DoubleClick
        Static InClick_2 As Boolean
        ' With SINGLECLICK False only a double click starts the run, and a single click does
        ' nothing.
        If SINGLECLICK = False Then
            If InClick_2 = True Then Exit Sub
            InClick_2 = True
            OneButtonGo_Start()
            InClick_2 = False
        End If
    End Sub

    Private Sub OneButtonGo_Start()
        Dim DoOneButtonGo As System.Windows.Forms.DialogResult
        ' Shows the pressed image and the wait cursor before the 200 ms pause, so the user sees a
        ' response at once.
        PIC_OneButtonGo.Image = PIC_OneButtonGo2.Image
        PIC_OneButtonGo.Refresh()
        MousePointer = 11
        Pause(200)
        ' In demo mode the run is refused unless ELS4PDA_DEBUG is set. The message language
        ' follows LG_GR. The image and cursor are restored before leaving.
        If ELS4PDA_DEBUG = False _
        And DEMO_MODE = True Then
            Dim temMsg As String
            If LG_GR = True Then
                temMsg = "ELSmobile im DEMO-Modus ohne gültige Lizenznummer.!"
            Else
                temMsg = "ELSmobile in DEMO-Mode without valid license number.!"
            End If
            FUNCTIONS1.MsgBox1(temMsg, MsgBoxStyle.Exclamation, "")
            PIC_OneButtonGo.Image = PIC_OneButtonGo2.InitialImage
            MousePointer = 0
            Exit Sub
        End If
        ' The cursor goes back to normal before ShowDialog, because the modal dialog keeps control
        ' until the user closes it.
        OnebuttongoF.LoadForm()
        MousePointer = 0
        DoOneButtonGo = OnebuttongoF.ShowDialog()
        Pause(50)
        ' OK is passed on as this form's DialogResult, so a caller that showed this form modally
        ' sees the run as done. Any other result sets None, which keeps this form open. Switching
        ' TopMost on and off brings this form back to the front after the dialog closes, and the
        ' start image is reset.
        If DoOneButtonGo = System.Windows.Forms.DialogResult.OK Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            TopMost = True
            Pause(50)
            TopMost = False
            PIC_OneButtonGo.Image = PIC_OneButtonGo2.InitialImage
            Me.DialogResult = System.Windows.Forms.DialogResult.None
        End If
    End Sub

    ''' <summary>
    ''' Locks or unlocks only the seven step checkboxes. The start picture and the Back button stay
    ''' usable either way.
    ''' </summary>
    Private Sub Enable_Buttons(ByVal enable As Boolean)
        chkTimeDate.Enabled = enable
        chkTimezones.Enabled = enable
        CHK_Holidays.Enabled = enable
        CHK_Vacations.Enabled = enable
        CHK_Events.Enabled = enable
        CHK_Sps.Enabled = enable
        CHK_Transponders.Enabled = enable
    End Sub

    Private Sub obgconfigF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' F8 starts the same run as the start picture, whatever SINGLECLICK is set to.
            Case System.Windows.Forms.Keys.F8
                Call OneButtonGo_Start()
        End Select
    End Sub
End Class
