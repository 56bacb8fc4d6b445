' Implements the system settings form. On load and on first show it reads the stored master-card
' state and decides what the labels show and which authentication and database buttons are
' enabled. Its handlers run device authorization over an infrared port, device authentication and
' reset through broadcasts, database backup, restore and reset by file copy, and master-card read,
' write, loss and rekey actions. FormLoaded and FormShown gate one-time setup, AuthRunning keeps
' authorization handlers from overlapping, and MousePointer shows progress. Card data moves
' through ReadMasterCard, which decrypts transponder blocks 8 to 13 and stores the card, and
' WriteMasterCard, which encrypts and writes blocks 9 to 13 in the same layout.
Option Strict Off
Option Explicit On


Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Enums


''' <summary>
''' Modal settings form; backup, restore and reset all end by setting DialogResult to OK, which
''' closes the form when it was opened with ShowDialog.
''' </summary>
Friend Class systemF
    'IsLoaded
    Private FormShown As Boolean
    ''' <summary>
    ''' FormShown is set at the end of the first Shown pass and cleared by btnBack_Click. FormLoaded
    ''' stays True from the first LoadForm until Disposed, so LoadForm's setup runs once per
    ''' instance.
    ''' </summary>
    Private FormLoaded As Boolean

    ''' <summary>
    ''' Re-entry guard for the authorization handlers; each sets it on entry and clears it on the
    ''' exits it takes, including the demo and port-failure exits.
    ''' </summary>
    Dim AuthRunning As Boolean

    ''' <summary>
    ''' Backing field for MousePointer; holds the last code passed to the setter.
    ''' </summary>
    Dim FrmMousePtr As Integer
    ''' <summary>
    ''' Maps pointer codes to WinForms cursors; callers set 11 before long device or file work and 0
    ''' afterwards.
    ''' </summary>
    Private Property MousePointer() As Integer
        Get
            MousePointer = FrmMousePtr
        End Get
        Set(ByVal NewMPtr As Integer)
            Dim c As Control

            'This property takes Mouse Pointer values and applies the cursor
            'to all controls on the form
            'Actions/values: 0-Default, 11-Wait/hourglass, 13-AppStarting
            'Usage: MousePointer = 11

            'set new mouse pointer in private variable
            FrmMousePtr = NewMPtr

            ' Any code other than 0, 11 or 13 raises VB error 5 (invalid procedure call or
            ' argument). The field has already stored the new value by then, so Get returns the
            ' rejected code.
            Select Case FrmMousePtr
                Case 0 : Me.Cursor = Cursors.Default
                Case 11 : Me.Cursor = Cursors.WaitCursor
                Case 13 : Me.Cursor = Cursors.AppStarting
                Case Else
                    'Otherwise, raise error
                    Err.Raise(5)
            End Select
            'Apply the same pointer to all controls on the form
            Try
                ' Only the form's direct child controls are updated. An exception while setting a
                ' cursor is swallowed so that one control cannot stop the pointer change.
                For Each c In Me.Controls
                    c.Cursor = Me.Cursor
                Next
            Catch
            End Try
            ' Every pointer change ends with Pause(20), so a handler that sets the pointer several
            ' times pays this delay on each set.
            Pause(20)
        End Set
    End Property

    ''' <summary>
    ''' Also called directly from userF_FormClosing. Clearing FormShown first lets the Shown refresh
    ''' run again, and managementF and mainF reload before DialogResult OK closes this form.
    ''' </summary>
    Private Sub btnBack_Click(sender As Object, e As EventArgs)
        'Close the Form and return to the previous form.
        FormShown = False
        managementF.LoadForm()
        mainF.LoadForm()
        DialogResult = DialogResult.OK
    End Sub
    ''' <summary>
    ''' Only delegates to LoadForm, whose FormLoaded flag keeps the translation and state setup from
    ''' repeating.
    ''' </summary>
    Private Sub systemF_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'This Sub will run when the form loads.
        'Setup the form style.
        LoadForm()
    End Sub

    ''' <summary>
    ''' Hides the multi-master-card button before the FormShown check. On the first pass it then
    ''' repeats LoadForm's master-card branch choice, with somewhat different label and button
    ''' results.
    ''' </summary>
    Private Sub userF_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'This Sub will run when the form load
        Button_MultiMasterCard_1.Visible = False

        If FormShown = True Then Return

        'Enable all Buttons
        ButtonDatabase_1.Enabled = True
        ' These enables run after LoadForm, which disables the three database buttons when no
        ' stored master card exists. After the first show all three are therefore enabled,
        ' whichever branch below is taken.
        ButtonDatabase_2.Enabled = True
        ButtonDatabase_3.Enabled = True

        ' Parameter 13 fills the four-byte buffer through its first element. The first six hex
        ' characters are prefixed with 00, which is three bytes if ByteArrayToHexAscii gives two
        ' characters per byte, so bytes 12 34 56 78 yield 00123456. The branches below compare
        ' this value with 00FFFFFF.
        Dim MasterCardName() As Byte = {0, 0, 0, 0}
        DB_GetParameter(13, MasterCardName(0))
        Dim MasterCard5 As String = "00" & Mid(ByteArrayToHexAscii(MasterCardName), 1, 6)


        ' Branch order matters: a stored master card wins over a temporary one, which wins over
        ' the PC-authorization check. The last branch covers no card and no usable parameter.
        If MasterCard.IsMasterCardExistAtDB = True Then
            'Masterkarte vorhanden
            Button_MultiMasterCard_1.Visible = False

            ' AndAlso binds tighter than OrElse, so this reads (authorized AndAlso MasterCard5 <>
            ' 00FFFFFF) OrElse several cards exist. For example, PDA_PCAUTHDONE() = 0 with two
            ' stored cards still takes this branch. The HR number is then left blank and the
            ' button that lists all cards is shown.
            If PDA_PCAUTHDONE() <> 0 AndAlso MasterCard5 <> "00FFFFFF" OrElse MasterCard.IsMultibleMasterCardsExistAtDB Then
                Button_MultiMasterCard_1.Visible = True
                ' Slot 0 of MultiMasterCardDBConnector supplies the displayed card; the code
                ' expects Load(0) to return a card whenever IsMasterCardExistAtDB is True.
                Dim MC_1 As MasterCard = MultiMasterCardDBConnector.Load(0)
                LabelMasterCardHRNumber.Text = Translation.Translate("LabelMasterCardHRNumber") & ":    "
                ' Object IDs starting with 009 get the mobile-software label. ReadMasterCard gives
                ' every card it creates an ID of 009 plus five digits, so cards created here fall
                ' into this case.
                If MC_1.ObjectID.StartsWith("009") Then
                    LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELSmobile Software"))
                Else
                    LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELS Software"))
                End If
            Else
                ' With a single card and no qualifying authorization, the HR number is shown next
                ' to the object ID.
                Dim MC_1 As MasterCard = MultiMasterCardDBConnector.Load(0)
                LabelMasterCardHRNumber.Text = Translation.Translate("LabelMasterCardHRNumber") & ": " & MC_1.HRNumber
                If MC_1.ObjectID.StartsWith("009") Then
                    LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELSmobile Software"))
                Else
                    LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELS Software"))
                End If
            End If

            ButtonAuthentication_1.Enabled = True
            ButtonAuthentication_2.Enabled = True
            ButtonAuthentication_3.Enabled = True
            ButtonAuthentication_4.Enabled = True
        ElseIf MasterCard.IsTempMasterCardExistAtDB = True Then
            'Masterkarte vorhanden
            Dim MC_1 As MasterCard = TempMasterCardDBConnector.Load()
            LabelMasterCardHRNumber.Text = Translation.Translate("LabelMasterCardHRNumber") & ": " & MC_1.HRNumber
            If MC_1.ObjectID.StartsWith("009") Then
                LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELSmobile Software"))
            Else
                LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELS Software"))
            End If

            ButtonAuthentication_1.Enabled = True
            ButtonAuthentication_2.Enabled = True
            ButtonAuthentication_3.Enabled = True
            ButtonAuthentication_4.Enabled = True
        ElseIf PDA_PCAUTHDONE() > 0 AndAlso MasterCard5 <> "00FFFFFF" Then
            ' No stored card, but the PDA is authorized and the parameter-derived value is not
            ' 00FFFFFF, so that value is shown as the system number with the non-mobile label.
            LabelMasterCardHRNumber.Text = Translation.Translate("LabelMasterCardHRNumber") & ": " & Translation.Translate("LabeelNoMasterCardAtDB")
            LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MasterCard5 & String.Format(" ({0})", Translation.Translate("ELS Software"))

            ButtonAuthentication_1.Enabled = True
            ButtonAuthentication_2.Enabled = True
            ButtonAuthentication_3.Enabled = True
            ButtonAuthentication_4.Enabled = True
        Else
            ' No card and no usable parameter: the system number stays empty while the
            ' authentication buttons remain enabled.
            LabelMasterCardHRNumber.Text = Translation.Translate("LabelMasterCardHRNumber") & ": " & Translation.Translate("LabeelNoMasterCardAtDB")
            LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": "

            ButtonAuthentication_1.Enabled = True
            ButtonAuthentication_2.Enabled = True
            ButtonAuthentication_3.Enabled = True
            ButtonAuthentication_4.Enabled = True
        End If

        ' Set only after the display is complete; btnBack_Click clears it again.
        FormShown = True
    End Sub

    ''' <summary>
    ''' Closing by any means goes through btnBack_Click while FormShown is True, so the other forms
    ''' reload just as with the back button. The sender and arguments passed are not used by it.
    ''' </summary>
    Private Sub userF_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If FormShown Then btnBack_Click(btnBack, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Marks the instance as unloaded, so LoadForm's one-time setup no longer counts as done.
    ''' </summary>
    Private Sub userF_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        'Indicate that the form is no longer loaded.
        FormLoaded = False
    End Sub

    ''' <summary>
    ''' One-time setup guarded by FormLoaded. It sets the translated texts and derives MasterCard5
    ''' as the Shown handler does. Unlike that handler, it also sets the database buttons per
    ''' branch, enabling them only when a stored or temporary master card exists.
    ''' </summary>
    Sub LoadForm()
        'This Sub loads the form and sets the language based on a selection in READ_INI.
        'Check to see if the form is already loaded.  If it is, then skip the load.
        If Not (FormLoaded) Then
            'Indicate in the variable that the form is loaded now.
            FormLoaded = True
            ' DoEvents processes pending window messages before the text and database work starts.
            DoEvents()

            'Load the language.
            Me.Text = Format2(AppTitle, Translation.Translate("txtSystem"))
            btnBack.Text = Translation.Translate("Back")
            LAB_Title.Text = Translation.Translate("txtSystem")

            MsgAuthentication.Text = Translation.Translate("MsgAuthentication")
            MsgDatabase.Text = Translation.Translate("MsgDatabase")
            MsgMasterCard.Text = Translation.Translate("MsgMasterCard")

            Button_MultiMasterCard_1.Text = Translation.Translate("ShowMasterCards")


            ' Same derivation as in userF_Shown; both must agree, since each uses the value to
            ' pick the same branches.
            Dim MasterCardName() As Byte = {0, 0, 0, 0}
            DB_GetParameter(13, MasterCardName(0))
            Dim MasterCard5 As String = "00" & Mid(ByteArrayToHexAscii(MasterCardName), 1, 6)

            LabelMasterCardInfomation.Text = Translation.Translate("LabelMasterCardInfomation")
            ' Differs from the Shown handler's first branch: the HR number is always shown here,
            ' and the multi-card button only becomes visible, without blanking the HR label.
            If MasterCard.IsMasterCardExistAtDB = True Then
                'Masterkarte vorhanden
                Button_MultiMasterCard_1.Visible = False
                If PDA_PCAUTHDONE() <> 0 AndAlso MasterCard5 <> "00FFFFFF" OrElse MasterCard.IsMultibleMasterCardsExistAtDB Then
                    Button_MultiMasterCard_1.Visible = True
                End If
                Dim MC_1 As MasterCard = MultiMasterCardDBConnector.Load(0)
                LabelMasterCardHRNumber.Text = Translation.Translate("LabelMasterCardHRNumber") & ": " & MC_1.HRNumber
                If MC_1.ObjectID.StartsWith("009") Then
                    LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELSmobile Software"))
                Else
                    LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELS Software"))
                End If

                ButtonAuthentication_1.Enabled = True
                ButtonAuthentication_2.Enabled = True
                ButtonAuthentication_3.Enabled = True
                ButtonAuthentication_4.Enabled = True

                ButtonDatabase_1.Enabled = True
                ButtonDatabase_2.Enabled = True
                ButtonDatabase_3.Enabled = True
            ElseIf MasterCard.IsTempMasterCardExistAtDB = True Then
                'Masterkarte vorhanden
                Dim MC_1 As MasterCard = TempMasterCardDBConnector.Load()
                LabelMasterCardHRNumber.Text = Translation.Translate("LabelMasterCardHRNumber") & ": " & MC_1.HRNumber
                If MC_1.ObjectID.StartsWith("009") Then
                    LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELSmobile Software"))
                Else
                    LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELS Software"))
                End If

                ButtonAuthentication_1.Enabled = True
                ButtonAuthentication_2.Enabled = True
                ButtonAuthentication_3.Enabled = True
                ButtonAuthentication_4.Enabled = True

                ButtonDatabase_1.Enabled = True
                ButtonDatabase_2.Enabled = True
                ButtonDatabase_3.Enabled = True
            ElseIf PDA_PCAUTHDONE() > 0 AndAlso MasterCard5 <> "00FFFFFF" Then
                LabelMasterCardHRNumber.Text = Translation.Translate("LabelMasterCardHRNumber") & ": " & Translation.Translate("LabeelNoMasterCardAtDB")
                LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MasterCard5 & String.Format(" ({0})", Translation.Translate("ELS Software"))

                ButtonAuthentication_1.Enabled = True
                ButtonAuthentication_2.Enabled = True
                ButtonAuthentication_3.Enabled = True
                ButtonAuthentication_4.Enabled = True

                ' With PC authorization but no stored card, backup, restore and reset are
                ' disabled; on first show userF_Shown enables them again afterwards.
                ButtonDatabase_1.Enabled = False
                ButtonDatabase_2.Enabled = False
                ButtonDatabase_3.Enabled = False
            Else
                LabelMasterCardHRNumber.Text = Translation.Translate("LabelMasterCardHRNumber") & ": " & Translation.Translate("LabeelNoMasterCardAtDB")
                LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": "

                ButtonAuthentication_1.Enabled = True
                ButtonAuthentication_2.Enabled = True
                ButtonAuthentication_3.Enabled = True
                ButtonAuthentication_4.Enabled = True

                ButtonDatabase_1.Enabled = False
                ButtonDatabase_2.Enabled = False
                ButtonDatabase_3.Enabled = False
            End If

            ' The master-card read button is shown in every branch.
            ButtonMasterCard_1.Visible = True

            'Translate Buttons
            ButtonAuthentication_1.Text = Translation.Translate("ButtonAuthentication_1")
            ButtonAuthentication_2.Text = Translation.Translate("ButtonAuthentication_2")
            ButtonAuthentication_3.Text = Translation.Translate("ButtonAuthentication_3")
            ButtonAuthentication_4.Text = Translation.Translate("ButtonAuthentication_4")

            ButtonDatabase_1.Text = Translation.Translate("ButtonDatabase_1")
            ButtonDatabase_2.Text = Translation.Translate("ButtonDatabase_2")
            ButtonDatabase_3.Text = Translation.Translate("ButtonDatabase_3")

            ButtonMasterCard_1.Text = Translation.Translate("ButtonMasterCard_1")
        End If
    End Sub

    ''' <summary>
    ''' Repeats the PDA authorization call over the infrared port until the user confirms a beep or
    ''' cancels; ButtonAuthentication_4_Click has the same steps.
    ''' </summary>
    Private Sub btnAuthElsp_Click(sender As Object, e As EventArgs)
        If AuthRunning Then Return
        AuthRunning = True
        ' The PC client is suspended before the infrared port is touched.
        PDA_suspendPCclient()

        ' In demo mode the handler logs and shows a message, then stops before touching the port,
        ' clearing AuthRunning itself because it returns early.
        If DEMO_MODE = True Then
            Dim Txt As String
            Txt = "AUT: [!]PDA has no valid serial [0094]"
            PDA_log(Txt)
            MsgBox1(Translation.Translate("obgNoSerial"), MsgBoxStyle.Critical, "[!]")
            AuthRunning = False
            Return
        End If

        Dim c As Byte

        Dim UserReturn As Boolean

        'Open the communication port.
        soltedorComDll_closeIr()
        ' The port is closed first, then opened on ELS_MOBILE.ActisysComPort. Success is checked
        ' with soltedorComDll_isIrPortOpen rather than a return value.
        soltedorComDll_openIr(ELS_MOBILE.ActisysComPort)
        'Once the port has been opened, check to ensure that it is open.

        'Check to see if it is open.
        If soltedorComDll_isIrPortOpen() = 0 Then
            'IR connection is not open.
            Dim Txt As String
            Txt = "AUTH: [!]Infrared port not open! [0095]"
            PDA_log(Txt)
            Txt = "AUTH: [!]READ-IN aborted! [0096]"
            PDA_log(Txt)
            MsgBox1(Translation.Translate("obgIrNotOpen"), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "[!]")
            soltedorComDll_closeIr()
            AuthRunning = False
            Exit Sub
        End If

        'Make sure the return variable is set to false.
        UserReturn = False

        Do
            ' Each round makes five authorization calls with Sleep(500) between them, about 2.5
            ' seconds per round.
            For c = 1 To 5
                ELS_P_PDAauthorize()
                Sleep(500)
            Next

            ' Yes (beep heard) ends the loop. No asks Retry or Cancel: Retry sends another five
            ' calls and Cancel ends. The loop has no attempt limit.
            If MsgBox1(Translation.Translate("txtAuthBeep"), MsgBoxStyle.YesNo, "[?]") = MsgBoxResult.No Then
                'Ask the user what they want to do.

                'Ask the user if they want to try again.
                If MsgBox1(Translation.Translate("txtAuthRetry"), MsgBoxStyle.RetryCancel, "[?]") = MsgBoxResult.Cancel Then
                    'End this process.
                    UserReturn = True
                End If
            Else
                'End authorisation process.
                UserReturn = True
            End If
        Loop Until UserReturn = True

        ' The port is closed on the normal exit as on the failure exit.
        soltedorComDll_closeIr()

        AuthRunning = False
    End Sub
    ''' <summary>
    ''' Authorizes through a PROTECTOR connection over the infrared port while a status window is
    ''' shown, trying the connection twice before reporting failure; ButtonAuthentication_3_Click
    ''' repeats these steps.
    ''' </summary>
    Private Sub btnAuthProtector_Click(sender As Object, e As EventArgs)
        If AuthRunning Then Return
        AuthRunning = True
        PDA_suspendPCclient()

        If DEMO_MODE = True Then
            Dim Txt2 As String
            Txt2 = "AUT: [!]PDA has no valid serial [0094]"
            PDA_log(Txt2)
            MsgBox1(Translation.Translate("obgNoSerial"), MsgBoxStyle.Critical, "[!]")
            AuthRunning = False
            Exit Sub
        End If

        'Open the communication port.
        soltedorComDll_closeIr()
        ' prepare_Communication is used here instead of soltedorComDll_openIr; the open check
        ' below applies either way.
        prepare_Communication(ELS_MOBILE.ActisysComPort)

        'Once the port has been opened, check to ensure that it is open.
        Dim Txt As String

        'Check to see if it is open.
        If soltedorComDll_isIrPortOpen() = 0 Then
            'IR connection is not open.
            Txt = "AUTH: [!]Infrared port not open! [0095]"
            PDA_log(Txt)
            Txt = "AUTH: [!]READ-IN aborted! [0096]"
            PDA_log(Txt)
            MsgBox1(Translation.Translate("obgIrNotOpen"), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "[!]")
            soltedorComDll_closeIr()
            AuthRunning = False
            Exit Sub
        End If

        ' The status window is powered on only after the port check passes, so each later exit
        ' powers it off before its message.
        statusF.PowerOn()
        statusF.AddMsg(Translation.Translate("txtSeekingForProtAndGuard"))
        statusF.AddMsg(Translation.Translate("obgAreYouThere"))
        statusF.Refresh()

        ' A zero result counts as failure. A second attempt follows immediately, and only a second
        ' failure aborts with the login-failed message and a closed port.
        If PROTECTOR_Connect() = 0 Then

            If PROTECTOR_Connect() = 0 Then
                soltedorComDll_closeIr()
                statusF.PowerOff()
                MsgBox1(Translation.Translate("txt_LoginFailed"), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
                AuthRunning = False
                Exit Sub
            End If

        End If

        ' A positive result is reported as done; zero or negative shows login failed. The port is
        ' closed after either message.
        If PROTECTOR_PDAauthorize() > 0 Then
            statusF.PowerOff()
            MsgBox1(Translation.Translate("txt_AuthDone"))
        Else
            statusF.PowerOff()
            MsgBox1(Translation.Translate("txt_LoginFailed"), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
        End If

        soltedorComDll_closeIr()
        AuthRunning = False
    End Sub
    ''' <summary>
    ''' Reads authentication data from a device through Read_ELSPro_AuthentData unless in demo mode;
    ''' ButtonAuthentication_2_Click does the same.
    ''' </summary>
    Private Sub btnAuthELSPro_Click(sender As Object, e As EventArgs)
        If AuthRunning Then Return
        AuthRunning = True
        PDA_suspendPCclient()

        If DEMO_MODE = True Then
            Dim Txt4 As String
            ' LG_GR picks the German or the English literal directly instead of a translation key.
            If LG_GR = True Then Txt4 = "ELSmobile im DEMO-Modus ohne gültige Lizenznummer.!" Else Txt4 = "ELSmobile in DEMO-Mode without valid license number.!"
            MsgBox1(Txt4, MsgBoxStyle.Exclamation)
        Else
            Read_ELSPro_AuthentData()
        End If
        AuthRunning = False
    End Sub
    ''' <summary>
    ''' Asks the user to confirm, broadcasts to find a device, splits the reply into type and serial
    ''' number and passes them to ELSPro_Authenticate. A cancelled dialog or a failed broadcast ends
    ''' without further calls.
    ''' </summary>
    Private Sub Read_ELSPro_AuthentData()

        Dim DeviceType As String
        Dim DeviceNumber As String

        Dim DeviceTypeString As String = "ELS Pro"
        Dim accessCode1 As String = StringS("0", 24)

        Dim SuchTilt As Boolean


        ' Cancel in the MasterCardInfo dialog skips everything, so the cursor is not changed in
        ' that case.
        If MsgBox1(MasterCardInfo(), MsgBoxStyle.OkCancel, "") = MsgBoxResult.Ok Then
            'Operation (MASTER-CARD_IS_NOT_MISSING)
            MousePointer = 11
            ' The reply is read from the shared xBroadcastData, so the With block depends on this
            ' call having filled it.
            If STKCOM_4.Handle_DeviceBroadcast4("47", "FFFFFFFF", accessCode1, True) = True Then
                'Daten vom Prg.Modul empfangen
                With xBroadcastData
                    ' _02_DEVICE_TYP_SNR holds type then serial: the first two characters are the
                    ' type and the rest the number, so 0A1B2C3D4E gives type 0A and number
                    ' 1B2C3D4E. SuchTilt is passed still False.
                    DeviceType = Mid$(._02_DEVICE_TYP_SNR, 1, 2)
                    DeviceNumber = Mid$(._02_DEVICE_TYP_SNR, 3)
                    DeviceTypeString = GetTypeNameForDeviceType(DeviceType)

                    'Frage ob das angemeldete Gerät authentisiert werden soll
                    ELSPro_Authenticate(DeviceType, DeviceNumber, DeviceTypeString, SuchTilt)
                End With
            End If
            MousePointer = 0
        End If
    End Sub

    ''' <summary>
    ''' Copies the working database file to a chosen path after saving, then marks the program for
    ''' restart; ButtonDatabase_1_Click also sets the .db filter and default extension.
    ''' </summary>
    Private Sub btnBackUp_Click(sender As Object, e As EventArgs)

        ' The default name is computed only while FileName is empty, so after the first use the
        ' dialog keeps the last chosen path. D4 and D2 zero-pad year, month and day, so month 3
        ' becomes 03.
        If SaveFileDialog1.FileName.Equals("") Then
            Dim timeStamp As Date = Date.Now
            SaveFileDialog1.FileName = ELS_MOBILE.WorkingDir & String.Format("Backup_{0:D4}_{1:D2}_{2:D2}.db", timeStamp.Year, timeStamp.Month, timeStamp.Day)
        End If


        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            MousePointer = 11
            splashF.Show()
            splashF.Refresh()
            ' DB_Save(True) runs before the copy so the ELSmobile.db on disk is current; the copy
            ' overwrites an existing file at the target.
            DB_Save(True)
            System.IO.File.Copy(ELS_MOBILE.WorkingDir & "ELSmobile.db", SaveFileDialog1.FileName, True)
            MousePointer = 0
            ' Unloading is set and the restart message shown, then DialogResult OK closes the
            ' form.
            ELS_MOBILE.Unloading = True
            MsgBox1(Translation.Translate("txtRestart"), vbOKOnly + MsgBoxStyle.Information, "[!]")
            DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Saves the current database, then overwrites ELSmobile.db with the chosen file and asks for a
    ''' restart.
    ''' </summary>
    Private Sub btnRestore_Click(sender As Object, e As EventArgs)

        If OpenFileDialog1.FileName.Equals("") Then
            ' With no earlier choice, the dialog starts at test.db in the working directory.
            OpenFileDialog1.FileName = ELS_MOBILE.WorkingDir & "test.db"
        End If

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            MousePointer = 11
            splashF.Show()
            splashF.Refresh()
            DB_Save(True)
            ' The copy comes after DB_Save, so the chosen file replaces what was just saved. A
            ' copy that throws leaves Unloading unset and the wait cursor on.
            System.IO.File.Copy(OpenFileDialog1.FileName, ELS_MOBILE.WorkingDir & "ELSmobile.db", True)
            MousePointer = 0
            ELS_MOBILE.Unloading = True
            MsgBox1(Translation.Translate("txtRestart"), vbOKOnly + MsgBoxStyle.Information, "[!]")
            DialogResult = DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Resets the database to defaults after two confirmations, stamps version 83, saves and
    ''' requests a restart; ButtonDatabase_3_Click has identical steps.
    ''' </summary>
    Private Sub btnCleanPda_Click(sender As Object, e As EventArgs)
        Dim Ret As Integer = MsgBox1(Translation.Translate("txtErasePDA"), MsgBoxStyle.YesNo, "[?]")

        ' The second question is asked only after a first Yes, so Ret ends as Yes only when both
        ' answers are Yes.
        If Ret = MsgBoxResult.Yes Then Ret = MsgBox1(Translation.Translate("txtSure"), MsgBoxStyle.YesNo, "[?]")
        If Ret = MsgBoxResult.Yes Then

            'Show hourglass
            MousePointer = 11
            Pause(20)

            ' Reset, version stamp and save happen in this order; the restart message appears
            ' before the save, and the splash window right after it.
            DB_resetDBToDefault()
            DB_SetVersion(83)
            MsgBox1(Translation.Translate("txtRestart"), vbOKOnly + MsgBoxStyle.Information, "[!]")
            splashF.Show()
            splashF.Refresh()

            DB_Save(True)
            MousePointer = 0
            ELS_MOBILE.Unloading = True
            DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Builds three translated lines, each ending in a period and separated by CR LF; the second
    ''' and third are prefixed with an arrow.
    ''' </summary>
    Function MasterCardInfo() As String
        'Message String for Dialog
        MasterCardInfo = ""
        MasterCardInfo &= Translation.Translate("txt_Authenicate1") & "." & vbCrLf
        MasterCardInfo &= "-> " & Translation.Translate("txt_Authenicate2") & "." & vbCrLf
        MasterCardInfo &= "-> " & Translation.Translate("txt_Authenicate3") & "."
    End Function

    ''' <summary>
    ''' Opens the master-card management dialog modally; its result is not used and the labels here
    ''' are not refreshed afterwards.
    ''' </summary>
    Private Sub ButtomShowMasterCards_Click() Handles Button_MultiMasterCard_1.Click
        Dim mid_f As New frm_MasterCardManagement
        mid_f.ShowDialog()
    End Sub


    ''' <summary>
    ''' Broadcasts for a device, rejects types whose protocol is not CommunicationProtocol.Mifare,
    ''' and offers to reset a device that reports nonce 1. Other devices are authenticated and their
    ''' production data is read. Every exit jumps to LOOP_End, which restores the cursor. This
    ''' handler does not use AuthRunning or suspend the PC client.
    ''' </summary>
    Private Sub ButtonAuthentication_1_Click(sender As Object, e As EventArgs) Handles ButtonAuthentication_1.Click
        'ELSmobile "add device" function

        Dim Txt As String

        Dim SuchTilt As Boolean = False
        Dim BroadcastAllreadyDone As Boolean = False

        ' In demo mode the jump happens before the wait cursor is set, so LOOP_End resets a cursor
        ' that was not changed.
        If DEMO_MODE Then
            If LG_GR = True Then Txt = "ELSmobile im DEMO-Modus ohne gültige Lizenznummer.!" Else Txt = "ELSmobile in DEMO-Mode without valid license number.!"
            MsgBox1(Txt, MsgBoxStyle.Exclamation)
            GoTo LOOP_End
        End If

        MousePointer = 11

        'at this point, the user has selected to add a new device to the
        'ELS system.
        Txt = "DEV: user wants to add a device [0035]" : PDA_log(Txt)

        Dim DeviceTypeString As String = "ELS Pro"
        Dim accessCode1 As String = StringS("0", 24)

        ' Called with an empty device type and FFFFFFFF as the number; the later calls in this
        ' handler pass the type and number taken from this reply.
        If STKCOM_4.Handle_DeviceBroadcast4("", "FFFFFFFF", accessCode1, True) = True Then
            'Daten vom Prg.Modul empfangen
            With xBroadcastData
                Dim DeviceType As String = Mid$(._02_DEVICE_TYP_SNR, 1, 2)
                Dim DeviceNumber As String = Mid$(._02_DEVICE_TYP_SNR, 3)
                DeviceTypeString = GetTypeNameForDeviceType(DeviceType)

                ' The protocol check comes before any nonce handling, so a device of another
                ' protocol only gets the unsupported message. The message shows characters 3 to 10
                ' of _00_DEST_TYP_SNR.
                If GetProtocolForDeviceType(DeviceType) <> CommunicationProtocol.Mifare Then

                    Dim DeviceTypeDeviceNumber As String = AddChr34(DeviceType & "." & DeviceNumber)
                    Txt = using1S(Translation.Translate("Daten vom Gerät # wurden empfangen."), DeviceTypeDeviceNumber) & vbCrLf
                    Txt &= using1S(Translation.Translate("Dieser Gerätetyp wird nicht unterstützt!"), Mid$(._00_DEST_TYP_SNR, 3, 8))
                    MsgBox1(Txt, MsgBoxStyle.Information)
                Else

                    ' When _00_DEST_TYP_SNR is exactly 01FFFFFFFF, the nonce check is skipped and
                    ' the flow goes straight to authentication below.
                    If ._00_DEST_TYP_SNR <> "01FFFFFFFF" Then

                        ' _10_NONCE 1 is treated as already authenticated and leads to the reset
                        ' dialog; any other value falls through to authentication.
                        Select Case ._10_NONCE
                            Case 1
                                Dim DeviceTypeDeviceNumber As String = AddChr34(DeviceType & "." & DeviceNumber)
                                Txt = using1S(Translation.Translate("Daten vom Gerät # wurden empfangen."), DeviceTypeDeviceNumber) & vbCrLf & vbCrLf
                                Txt &= using1S(Translation.Translate("Authentisierung ist bereits durchgeführt worden."), Mid$(._00_DEST_TYP_SNR, 3, 8))
                                MsgBox1(Txt, MsgBoxStyle.Information)

                                If SuchTilt Then GoTo LOOP_End

                                ' Only a Yes result continues with the reset; any other dialog
                                ' result leaves the device untouched.
                                Dim frm As New frm_DeviceDeauthentisate
                                frm.SetDevice(Nothing)
                                frm.SetDeviceString((DeviceType & "." & DeviceNumber))
                                Dim DResult As DialogResult
                                DResult = frm.ShowDialog()
                                If DResult = Windows.Forms.DialogResult.Yes Then
                                    'Do nothing, continue with device reset
                                Else
                                    'go back
                                    GoTo LOOP_End
                                End If

                                'Mifare
                                'Check first if we find a device with this nr. and clear the mid if found and is in kommunikation with this mid
                                BroadcastAllreadyDone = True

                                Select Case GetProtocolForDeviceType(DeviceType)
                                    Case CommunicationProtocol.None, CommunicationProtocol.ELS
                                        GoTo LOOP_End

                                    Case CommunicationProtocol.Mifare
                                        Dim msc As String = ""

                                        ' A device already in the database brings its own master
                                        ' card; its type and number are converted from the hex
                                        ' text by valHexStrB and valHexStrI.
                                        Dim existingDevice As Device = DeviceDBConnector.Find(valHexStrB(DeviceType), valHexStrI(DeviceNumber))
                                        If existingDevice IsNot Nothing Then
                                            MasterCard.SelectedMasterCard = MasterCard.GetMasterCardForDevice(existingDevice)

                                        Else

                                            ' For a device not in the database, the card depends
                                            ' on PC authorization: without it the active card is
                                            ' used, with it the user must pick one in the
                                            ' management dialog.
                                            If (PDA_PCAUTHDONE() = 0) Then

                                                MasterCard.SelectedMasterCard = MasterCard.GetActiveMasterCard(True)

                                            Else

                                                ' A cancelled dialog and an OK without a selection
                                                ' both clear SelectedMasterCard and end the action,
                                                ' so no reset runs without a chosen card.
                                                Dim mid_f As New frm_MasterCardManagement
                                                mid_f.CanMasterCardSelect = True
                                                mid_f.SelectedMasterCard = Nothing

                                                If mid_f.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                                                    MsgBox1(Translation.Translate("No master card selected!"), MsgBoxStyle.Critical, "")
                                                    MasterCard.SelectedMasterCard = Nothing
                                                    mid_f.Unload()
                                                    GoTo LOOP_End
                                                End If

                                                If mid_f.SelectedMasterCard Is Nothing Then
                                                    MsgBox1(Translation.Translate("No master card selected!"), MsgBoxStyle.Critical, "")
                                                    MasterCard.SelectedMasterCard = Nothing
                                                    mid_f.Unload()
                                                    GoTo LOOP_End
                                                End If

                                                MasterCard.SelectedMasterCard = mid_f.SelectedMasterCard
                                                mid_f.Unload()

                                            End If
                                        End If


                                        'Zuerst prüfen ob das Gerät mit der (benötigten) Daten-Schlüssel Masterkarte übereinstimmt,
                                        'damit Mifare.ResetToFactoryDefaults funktioniert!

                                        If Not STKCOM_4.Handle_DeviceBroadcast4(DeviceType, DeviceNumber, "", False) Then GoTo LOOP_End

                                        'Falls nicht der Daten-Schlüssel der Masterkarte übereinstimmt, Abbruch
                                        If Not MifareProtocol.ResetToFactoryDefaults(DeviceType, DeviceNumber, "", msc) Then
                                            ' The steps here are: a broadcast without
                                            ' authentication to reach the device, then
                                            ' ResetToFactoryDefaults with the selected card, then
                                            ' a fresh authenticated broadcast to read the new
                                            ' state. A failed reset also clears
                                            ' domcom5e.USB_Object before ending.
                                            domcom.domcom5e.USB_Object = Nothing
                                            GoTo LOOP_End
                                        End If
                                        If Not STKCOM_4.Handle_DeviceBroadcast4(DeviceType, DeviceNumber, "", True) Then GoTo LOOP_End


                                        ' After the second broadcast, _10_NONCE 0 is taken as a
                                        ' completed reset; only then is the database record
                                        ' removed.
                                        If xBroadcastData._10_NONCE = 0 Then
                                            'Authentisierung zurückgesetzt, Daten in DB Löschen

                                            Dim desDevice As Device = DeviceDBConnector.Find(CType("&H" & DeviceType, Byte), HStr2Int(DeviceNumber))
                                            ' The device is looked up again using the &H-parsed
                                            ' type and the HStr2Int number. If found, it is
                                            ' deleted and ReloadToDoList is set.
                                            If desDevice IsNot Nothing Then
                                                DeviceDBConnector.Delete(desDevice)
                                                ELS_MOBILE.ReloadToDoList = True
                                            End If

                                            Txt = Translation.Translate("Authentisierung erfolgreich zurückgesetzt.") & vbCrLf
                                            Txt &= Translation.Translate("Gerät wurde in den auslieferungszustand versetzt und") & vbCrLf
                                            Txt &= Translation.Translate("aus der Software gelöscht.") & vbCrLf
                                            MsgBox1(Txt, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)

                                        Else
                                            ' The stored device record is kept, because the
                                            ' device is still authenticated.
                                            Txt = Translation.Translate("Authentisierung konnte nicht zurückgesetzt werden.") & vbCrLf
                                            Txt &= Translation.Translate("(Richtige Masterkarte ausgewählt?)") & vbCrLf
                                            MsgBox1(Txt, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)

                                        End If
                                        GoTo LOOP_End
                                End Select

                                LoopActive = False

                            Case Else
                                'verify current state of sync session
                                If BroadcastAllreadyDone Then GoTo LOOP_End
                        End Select
                    End If

                    'Check broadcast
                    SuchTilt = True

                    ' When ELSPro_Login fails with varError True, TimeoutMessage is shown; a
                    ' failure with varError False ends without a message.
                    Dim varError As Boolean
                    Select Case GetProtocolForDeviceType(DeviceType)
                        Case CommunicationProtocol.ELS
                            If ELSPro_Login(DeviceType, DeviceNumber, DeviceTypeString, varError) = False Then
                                If varError = True Then
                                    TimeoutMessage(DeviceType, DeviceNumber, DeviceTypeString)
                                End If
                                GoTo LOOP_End
                            End If

                        Case CommunicationProtocol.Mifare
                            ' For CommunicationProtocol.Mifare the device is first checked with
                            ' the access code, then its production data is read; either failure
                            ' ends the action.
                            If Not Device.CheckDeviceAuthentication(Nothing, DeviceType, DeviceNumber, 0, accessCode1) Then
                                GoTo LOOP_End
                            End If
                            If Not MifareProtocol.ReadProdData(DeviceType, DeviceNumber, DeviceTypeString) Then
                                GoTo LOOP_End
                            End If

                        Case CommunicationProtocol.None
                            'do nothing
                    End Select

                    ' Reached only when login or check-and-read succeed, or when the protocol is
                    ' None.
                    LoopActive = False
                End If

            End With
        End If
' Common exit for every path, including demo mode; it only resets the cursor.
LOOP_End:

        MousePointer = 0

    End Sub

    ''' <summary>
    ''' Same steps as btnAuthELSPro_Click: re-entry guard, PC client suspended, then the demo
    ''' message or Read_ELSPro_AuthentData.
    ''' </summary>
    Private Sub ButtonAuthentication_2_Click(sender As Object, e As EventArgs) Handles ButtonAuthentication_2.Click

        If AuthRunning Then Return
        AuthRunning = True
        PDA_suspendPCclient()

        If DEMO_MODE = True Then
            Dim Txt4 As String
            If LG_GR = True Then Txt4 = "ELSmobile im DEMO-Modus ohne gültige Lizenznummer.!" Else Txt4 = "ELSmobile in DEMO-Mode without valid license number.!"
            MsgBox1(Txt4, MsgBoxStyle.Exclamation)
        Else
            Read_ELSPro_AuthentData()
        End If

        AuthRunning = False
    End Sub

    ''' <summary>
    ''' Same PROTECTOR authorization as btnAuthProtector_Click: the port is prepared and checked, a
    ''' status window shown, the connection tried twice and authorization called once.
    ''' </summary>
    Private Sub ButtonAuthentication_3_Click(sender As Object, e As EventArgs) Handles ButtonAuthentication_3.Click
        If AuthRunning Then Return
        AuthRunning = True
        PDA_suspendPCclient()

        If DEMO_MODE = True Then
            Dim Txt2 As String
            Txt2 = "AUT: [!]PDA has no valid serial [0094]"
            PDA_log(Txt2)
            MsgBox1(Translation.Translate("obgNoSerial"), MsgBoxStyle.Critical, "[!]")
            AuthRunning = False
            Exit Sub
        End If

        'Open the communication port.
        soltedorComDll_closeIr()
        prepare_Communication(ELS_MOBILE.ActisysComPort)


        'Once the port has been opened, check to ensure that it is open.
        Dim Txt As String

        'Check to see if it is open.
        If soltedorComDll_isIrPortOpen() = 0 Then
            'IR connection is not open.
            Txt = "AUTH: [!]Infrared port not open! [0095]"
            PDA_log(Txt)
            Txt = "AUTH: [!]READ-IN aborted! [0096]"
            PDA_log(Txt)
            MsgBox1(Translation.Translate("obgIrNotOpen"), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "[!]")
            soltedorComDll_closeIr()
            AuthRunning = False
            Exit Sub
        End If

        statusF.PowerOn()
        statusF.AddMsg(Translation.Translate("txtSeekingForProtAndGuard"))
        statusF.AddMsg(Translation.Translate("obgAreYouThere"))
        statusF.Refresh()

        ' The second try follows the first at once, with no delay between them.
        If PROTECTOR_Connect() = 0 Then
            'Second try
            If PROTECTOR_Connect() = 0 Then
                soltedorComDll_closeIr()
                statusF.PowerOff()
                MsgBox1(Translation.Translate("txt_LoginFailed"), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
                AuthRunning = False
                Exit Sub
            End If

        End If

        If PROTECTOR_PDAauthorize() > 0 Then
            statusF.PowerOff()
            MsgBox1(Translation.Translate("txt_AuthDone"))
        Else
            statusF.PowerOff()
            MsgBox1(Translation.Translate("txt_LoginFailed"), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
        End If

        soltedorComDll_closeIr()
        AuthRunning = False
    End Sub

    ''' <summary>
    ''' Same infrared loop as btnAuthElsp_Click: five calls 500 ms apart per round, repeated until
    ''' the beep is confirmed or the user cancels.
    ''' </summary>
    Private Sub ButtonAuthentication_4_Click(sender As Object, e As EventArgs) Handles ButtonAuthentication_4.Click
        If AuthRunning Then Return
        AuthRunning = True
        PDA_suspendPCclient()

        If DEMO_MODE Then
            Dim Txt2 As String
            Txt2 = "AUT: [!]PDA has no valid serial [0094]"
            PDA_log(Txt2)
            MsgBox1(Translation.Translate("obgNoSerial"), MsgBoxStyle.Critical, "[!]")
            AuthRunning = False
            Exit Sub
        End If

        Dim c As Byte

        Dim UserReturn As Boolean

        'Open the communication port.
        soltedorComDll_closeIr()
        soltedorComDll_openIr(ELS_MOBILE.ActisysComPort)
        'Once the port has been opened, check to ensure that it is open.

        'Check to see if it is open.
        If soltedorComDll_isIrPortOpen() = 0 Then
            'IR connection is not open.
            Dim Txt As String
            Txt = "AUTH: [!]Infrared port not open! [0095]"
            PDA_log(Txt)
            Txt = "AUTH: [!]READ-IN aborted! [0096]"
            PDA_log(Txt)
            MsgBox1(Translation.Translate("obgIrNotOpen"), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "[!]")
            soltedorComDll_closeIr()
            AuthRunning = False
            Exit Sub
        End If

        'Make sure the return variable is set to false.
        UserReturn = False

        Do
            For c = 1 To 5
                ELS_P_PDAauthorize()
                Sleep(500)
            Next

            If MsgBox1(Translation.Translate("txtAuthBeep"), MsgBoxStyle.YesNo, "[?]") = MsgBoxResult.No Then
                'Ask the user what they want to do.

                'Ask the user if they want to try again.
                If MsgBox1(Translation.Translate("txtAuthRetry"), MsgBoxStyle.RetryCancel, "[?]") = MsgBoxResult.Cancel Then
                    'End this process.
                    UserReturn = True
                End If
            Else
                'End authorisation process.
                UserReturn = True
            End If
        Loop Until UserReturn = True

        soltedorComDll_closeIr()

        AuthRunning = False


    End Sub

    ''' <summary>
    ''' Backs up to a .db file of the user's choosing; the filter, default extension and dated name
    ''' are set only while FileName is still empty, on first use.
    ''' </summary>
    Private Sub ButtonDatabase_1_Click(sender As Object, e As EventArgs) Handles ButtonDatabase_1.Click
        'Einlesen der kompletten DB

        If SaveFileDialog1.FileName.Equals("") Then
            Dim timeStamp As Date = Date.Now
            SaveFileDialog1.DefaultExt = "db"
            SaveFileDialog1.Filter = "Backup (*.db)|*.db"
            SaveFileDialog1.FileName = ELS_MOBILE.WorkingDir & String.Format("Backup_{0:D4}_{1:D2}_{2:D2}.db", timeStamp.Year, timeStamp.Month, timeStamp.Day)
        End If

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            MousePointer = 11
            splashF.Show()
            splashF.Refresh()
            ' DB_Save writes the current data before ELSmobile.db is copied, and the copy
            ' overwrites an existing target.
            DB_Save(True)
            System.IO.File.Copy(ELS_MOBILE.WorkingDir & "ELSmobile.db", SaveFileDialog1.FileName, True)
            MousePointer = 0
            ELS_MOBILE.Unloading = True
            MsgBox1(Translation.Translate("txtRestart"), vbOKOnly + MsgBoxStyle.Information, "[!]")
            DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Restores from a .db file: the dialog opens with no preselected name, and the chosen file
    ''' replaces ELSmobile.db after the current data is saved.
    ''' </summary>
    Private Sub ButtonDatabase_2_Click(sender As Object, e As EventArgs) Handles ButtonDatabase_2.Click
        'Auslesen der kompletten DB

        If OpenFileDialog1.FileName.Equals("") Then
            OpenFileDialog1.DefaultExt = "db"
            OpenFileDialog1.Filter = "Backup (*.db)|*.db"
            ' FileName stays empty so the user must pick a file; the filter and extension are set
            ' only on the first call.
            OpenFileDialog1.FileName = ""
        End If

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            MousePointer = 11
            splashF.Show()
            splashF.Refresh()
            DB_Save(True)
            System.IO.File.Copy(OpenFileDialog1.FileName, ELS_MOBILE.WorkingDir & "ELSmobile.db", True)
            MousePointer = 0
            ELS_MOBILE.Unloading = True
            MsgBox1(Translation.Translate("txtRestart"), vbOKOnly + MsgBoxStyle.Information, "[!]")
            DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Database reset with two confirmations, identical in steps to btnCleanPda_Click.
    ''' </summary>
    Private Sub ButtonDatabase_3_Click(sender As Object, e As EventArgs) Handles ButtonDatabase_3.Click
        'DB Löschen

        Dim Ret As Integer = MsgBox1(Translation.Translate("txtErasePDA"), MsgBoxStyle.YesNo, "[?]")

        If Ret = MsgBoxResult.Yes Then Ret = MsgBox1(Translation.Translate("txtSure"), MsgBoxStyle.YesNo, "[?]")
        If Ret = MsgBoxResult.Yes Then

            'Show hourglass
            MousePointer = 11
            Pause(20)

            DB_resetDBToDefault()
            ' The version is stamped right after the reset and before the save.
            DB_SetVersion(83)
            MsgBox1(Translation.Translate("txtRestart"), vbOKOnly + MsgBoxStyle.Information, "[!]")
            splashF.Show()
            splashF.Refresh()

            DB_Save(True)
            MousePointer = 0
            ELS_MOBILE.Unloading = True
            DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Reads a master card from the transponder reader, then rebuilds the labels and button states
    ''' with the same four branches as LoadForm. ReadMasterCard's result is not checked, so the
    ''' display is refreshed even when reading fails.
    ''' </summary>
    Private Sub ButtonMasterCard_1_Click(sender As Object, e As EventArgs) Handles ButtonMasterCard_1.Click
        'Masterkarte ins System einlesen
        MousePointer = 11
        ReadMasterCard()

        Dim MasterCardName() As Byte = {0, 0, 0, 0}
        DB_GetParameter(13, MasterCardName(0))
        Dim MasterCard5 As String = "00" & Mid(ByteArrayToHexAscii(MasterCardName), 1, 6)

        MousePointer = 0

        ' The branch choice matches LoadForm, so after a card has been stored the database buttons
        ' become enabled.
        If MasterCard.IsMasterCardExistAtDB = True Then
            'Masterkarte vorhanden
            Button_MultiMasterCard_1.Visible = False
            If PDA_PCAUTHDONE() <> 0 AndAlso MasterCard5 <> "00FFFFFF" OrElse MasterCard.IsMultibleMasterCardsExistAtDB Then
                Button_MultiMasterCard_1.Visible = True
                Dim MC_1 As MasterCard = MultiMasterCardDBConnector.Load(0)
                LabelMasterCardHRNumber.Text = Translation.Translate("LabelMasterCardHRNumber") & ":    "
                If MC_1.ObjectID.StartsWith("009") Then
                    LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELSmobile Software"))
                Else
                    LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELS Software"))
                End If
            Else
                Dim MC_1 As MasterCard = MultiMasterCardDBConnector.Load(0)
                LabelMasterCardHRNumber.Text = Translation.Translate("LabelMasterCardHRNumber") & ": " & MC_1.HRNumber
                If MC_1.ObjectID.StartsWith("009") Then
                    LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELSmobile Software"))
                Else
                    LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELS Software"))
                End If
            End If


            ButtonAuthentication_1.Enabled = True
            ButtonAuthentication_2.Enabled = True
            ButtonAuthentication_3.Enabled = True
            ButtonAuthentication_4.Enabled = True

            ' The database buttons are enabled only in the two card branches; the last two
            ' branches disable them.
            ButtonDatabase_1.Enabled = True
            ButtonDatabase_2.Enabled = True
            ButtonDatabase_3.Enabled = True
        ElseIf MasterCard.IsTempMasterCardExistAtDB = True Then
            'Masterkarte vorhanden
            Dim MC_1 As MasterCard = TempMasterCardDBConnector.Load()
            LabelMasterCardHRNumber.Text = Translation.Translate("LabelMasterCardHRNumber") & ": " & MC_1.HRNumber
            If MC_1.ObjectID.StartsWith("009") Then
                LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELSmobile Software"))
            Else
                LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MC_1.ObjectID & String.Format(" ({0})", Translation.Translate("ELS Software"))
            End If


            ButtonAuthentication_1.Enabled = True
            ButtonAuthentication_2.Enabled = True
            ButtonAuthentication_3.Enabled = True
            ButtonAuthentication_4.Enabled = True

            ButtonDatabase_1.Enabled = True
            ButtonDatabase_2.Enabled = True
            ButtonDatabase_3.Enabled = True
        ElseIf PDA_PCAUTHDONE() > 0 AndAlso MasterCard5 <> "00FFFFFF" Then
            LabelMasterCardHRNumber.Text = Translation.Translate("LabelMasterCardHRNumber") & ": " & Translation.Translate("LabeelNoMasterCardAtDB")
            LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": " & MasterCard5 & String.Format(" ({0})", Translation.Translate("ELS Software"))

            ButtonAuthentication_1.Enabled = True
            ButtonAuthentication_2.Enabled = True
            ButtonAuthentication_3.Enabled = True
            ButtonAuthentication_4.Enabled = True

            ButtonDatabase_1.Enabled = False
            ButtonDatabase_2.Enabled = False
            ButtonDatabase_3.Enabled = False
        Else
            LabelMasterCardHRNumber.Text = Translation.Translate("LabelMasterCardHRNumber") & ": " & Translation.Translate("LabeelNoMasterCardAtDB")
            LabelMasterCardSystemNumber.Text = Translation.Translate("LabelMasterCardSystemNumber") & ": "

            ButtonAuthentication_1.Enabled = True
            ButtonAuthentication_2.Enabled = True
            ButtonAuthentication_3.Enabled = True
            ButtonAuthentication_4.Enabled = True

            ButtonDatabase_1.Enabled = False
            ButtonDatabase_2.Enabled = False
            ButtonDatabase_3.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Writes the slot-0 master card onto a card on the reader; WriteMasterCard shows its own error
    ''' messages and resets the cursor itself.
    ''' </summary>
    Private Sub ButtonMasterCard_2_Click(sender As Object, e As EventArgs)
        'Masterkarte vom System auf die Masterkarte kopieren
        MousePointer = 0
        Dim MID As MasterCard = MultiMasterCardDBConnector.Load(0)
        If WriteMasterCard(MID) = False Then
            MousePointer = 0
            Return
        End If
    End Sub

    ''' <summary>
    ''' After a Yes, marks the slot-0 master card as lost, refusing if it is already marked. It then
    ''' queues every stored CommunicationProtocol.Mifare device for reprogramming.
    ''' </summary>
    Private Sub ButtonMasterCard_3_Click(sender As Object, e As EventArgs)
        MousePointer = 0
        'action verloren
        If MsgBox1(Translation.Translate("ActionMIDLostQuestionStart"), MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
            Dim MID As MasterCard = MultiMasterCardDBConnector.Load(0)
            ' A card already marked LostMasterCard is not marked again; the message ends the
            ' action with nothing saved.
            If MID.SpezialTransponderType = SpezialTransponderTypeMifare.LostMasterCard Then
                MsgBox1(Translation.Translate("txtMIDLostMIDActionCantStart"), MsgBoxStyle.Exclamation, "")
                MousePointer = 0
                Exit Sub
            End If

            ' The lost mark is saved before devices are queued; if saving fails, no devices are
            ' queued.
            MID.SpezialTransponderType = SpezialTransponderTypeMifare.LostMasterCard
            If MultiMasterCardDBConnector.Save(0, MID) = True Then
                MsgBox1(Translation.Translate("txtMIDMarktAsLostAndSaved"))
            Else
                MsgBox1(Translation.Translate("txtMIDMarktAsLostAndSavedERROR"), MsgBoxStyle.Exclamation, "")
                MousePointer = 0
                Exit Sub
            End If

            SetAllDevicesToDevicesToDoList()
            MsgBox1(Translation.Translate("txtMIDProgramDevicesNow"), MsgBoxStyle.Information, "")
        Else
            MousePointer = 0
        End If
    End Sub

    ''' <summary>
    ''' Replaces the slot-0 card's key pair. A lost card is refused; otherwise new keys are created
    ''' in memory and written to the physical card. Only then is the card saved to the database and
    ''' all CommunicationProtocol.Mifare devices queued.
    ''' </summary>
    Private Sub ButtonMasterCard_4_Click(sender As Object, e As EventArgs)
        'Neue Daten-Schlüssel der Masterkarte erzeugen
        MousePointer = 0
        If MsgBox1(Translation.Translate("ActionDataLostQuestionStart"), MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
            'Private und Public Keys erzeugen
            Dim MC As MasterCard = MultiMasterCardDBConnector.Load(0)
            If MC.SpezialTransponderType = SpezialTransponderTypeMifare.LostMasterCard Then 'Because of Lost Masterkard. This MasterCard cant be written on Crad.R
                MsgBox1(Translation.Translate("txtMIDLostMIDActionCantStart"), MsgBoxStyle.Exclamation, "")
                MousePointer = 0
                Exit Sub
            End If
            ' A False result from CreateNewPrivateAndPublicKey ends the action before any card or
            ' database write.
            If MC.CreateNewPrivateAndPublicKey = False Then
                MsgBox1(Translation.Translate("txtMIDSaveNewKeysERROR"), MsgBoxStyle.Exclamation, "")
                MousePointer = 0
                Exit Sub
            End If

            'Masterkarte neu beschreiben
            Dim LoopOK As Boolean = False
            ' Answering No ends the action without saving, so the loop ends only after a
            ' successful write or a No. The database gets the new keys only after the card holds them.
            Do While LoopOK = False
                If MsgBox1(Translation.Translate("txtMIDPleasePutMIDOnCradReader"), MsgBoxStyle.YesNo, "") = MsgBoxResult.No Then
                    MousePointer = 0
                    Exit Sub
                End If
                ' WriteMasterCard returns False on any error, after showing its own message, so
                ' the prompt repeats.
                If WriteMasterCard(MC) = True Then
                    LoopOK = True
                End If
            Loop

            'MasterCard-Header dem Data2007.X.bin 
            If MultiMasterCardDBConnector.Save(0, MC) = True Then
                MsgBox1(Translation.Translate("txtMIDNewKeyCreatedAndSaved"), , "")
            Else
                ' A failed save stops before SetAllDevicesToDevicesToDoList runs, while the
                ' physical card already carries the new keys.
                MsgBox1(Translation.Translate("txtMIDCreateNewKeysERROR"), MsgBoxStyle.Exclamation, "")
                MousePointer = 0
                Exit Sub
            End If


            '- Alle in Database vorhandenen Geräte in ToDoList eintragen
            SetAllDevicesToDevicesToDoList()

            MsgBox1(Translation.Translate("txtMIDProgramDevicesNow"), MsgBoxStyle.Information, "")
        Else
            MousePointer = 0
        End If
    End Sub

    ''' <summary>
    ''' Walks device slots 0 to 199 and adds a PCWROTEDATA to-do entry for each stored
    ''' CommunicationProtocol.Mifare device that has none yet, then refreshes the main form's list.
    ''' The result is always True.
    ''' </summary>
    Private Function SetAllDevicesToDevicesToDoList() As Boolean
        For intOrd As Integer = 0 To 199
            ' The slot index never exceeds 199, so the Byte conversion cannot overflow; a Nothing
            ' result for an empty slot is skipped.
            Dim Dev_1 As Device = DeviceDBConnector.Load(CType(intOrd, Byte))
            If Dev_1 IsNot Nothing Then
                Select Case GetProtocolForDeviceType(Dev_1.DeviceType)
                    Case CommunicationProtocol.Mifare
                        'Einträge in Tabelle Device_Communii
                        'Jedes Gerät, das schon aufgetaucht ist, in Kommunikation eintragen
                        If ToDoElementDBConnector.Exist(Dev_1, ToDoElementState.PCWROTEDATA) = False Then
                            ' The Exist check keeps repeated calls from adding a second entry for
                            ' the same device and state.
                            ToDoElementDBConnector.Save(New ToDoElement(Dev_1, ToDoElementState.PCWROTEDATA))
                        End If
                End Select
            End If
        Next

        ' The main form's to-do display is refreshed once after the walk, not once per device.
        mainF.show_ToDo()
        Return True
    End Function

    ''' <summary>
    ''' Checks for a reader, then waits for a type-1 transponder whose UID matches
    ''' mid.TransponderUID. It then writes encrypted blocks 9 to 13 in the layout ReadMasterCard
    ''' decrypts. mid is ByRef and its Valid flag is set to True here. After a message, returns
    ''' False on a UID mismatch, a write error or a timeout.
    ''' </summary>
    Private Function WriteMasterCard(ByRef mid As MasterCard) As Boolean
        Dim TRD As Byte
        Dim UID As Integer
        Dim MID_Version As Byte

        MousePointer = 11
        ' A reader type of 0 ends with the txtNoTLFound message before any transponder call.
        If CardReader.GetTransponderReaderType = 0 Then
            MousePointer = 0
            MsgBox1(Translation.Translate("txtNoTLFound"), MsgBoxStyle.Exclamation, "")
            Return False
        End If

        ' This first probe only chooses between asking the user to place the card (result 0) and a
        ' 100 ms pause; the loop below does the real read.
        If CardReader.GetTransponder(TRD, UID, MID_Version) = 0 Then
            MsgBox1(Translation.Translate("txtPlaceTrdReader"), MsgBoxStyle.Information, "")
        Else
            Pause(100)
        End If

        'Lesen/Anzeigen
        Dim TitleStart As Date = Now
' Polling loop, retried every 100 ms until a transponder qualifies or the time check ends it. It
' relies on GetTransponder filling TRD, UID and MID_Version through its arguments.
WAIT_LOOP:
        ' All three must hold: result 1, a non-zero UID and transponder type 1. Anything else
        ' counts as no card yet.
        If CardReader.GetTransponder(TRD, UID, MID_Version) = 1 AndAlso UID <> 0 AndAlso TRD = 1 Then
            ' The UID becomes eight upper-case hex digits padded with leading zeros, so &H1A2B
            ' gives 00001A2B. A different UID is rejected, so keys go only onto the card whose UID
            ' mid stores.
            If mid.TransponderUID <> Microsoft.VisualBasic.Strings.Right("00000000" & Hex(UID), 8) Then
                MousePointer = 0
                MsgBox1(String.Format(Translation.Translate("txtMIDifUIDERROR"), mid.HRNumber), MsgBoxStyle.Critical, "")
                Return False
            End If

            Dim aes As New AES128
            ' The header is the version as two hex digits plus 4711, because Valid was set to True
            ' just above; version 1 gives 014711.
            Dim Header As String = hex0(mid.Version, 2)
            mid.Valid = True
            If mid.Valid = True Then
                Header &= "4711"
            Else
                Header &= "0000"
            End If
            ' Plain block 9 is 32 characters: UID (8), ObjectID (8), ObjectPWD (8), header (6) and
            ' FF (2). ReadMasterCard reads these back from zero-based offsets 0, 8, 16, 24 and 26,
            ' so each field must have exactly that width.
            Dim B9 As String = aes.Encrypt4_32(mid.TransponderUID & mid.ObjectID & mid.ObjectPWD & Header & "FF", aes.ProKey)
            ' Each 64-character key is encrypted as two 32-character halves with aes.ProKey. The
            ' joined result is split at character 32 into one block each, which expects each
            ' encrypted half to be 32 characters.
            Dim B10_11 As String = aes.Encrypt4_32(mid.ServicePublicKey.Substring(0, 32), aes.ProKey) & aes.Encrypt4_32(mid.ServicePublicKey.Substring(32, 32), aes.ProKey)
            Dim B12_13 As String = aes.Encrypt4_32(mid.ServicePrivateKey.Substring(0, 32), aes.ProKey) & aes.Encrypt4_32(mid.ServicePrivateKey.Substring(32, 32), aes.ProKey)

            ' Blocks are written in the order 9, 10, 11, 12, 13; a failure returns False and
            ' leaves any blocks already written in place.
            If CardReader.SetBlockOnTransponder(9, B9) <> 1 Then
                MousePointer = 0
                MsgBox1(Translation.Translate("txtMIDwriteERROR"), MsgBoxStyle.Exclamation, "")
                Return False
            End If
            If CardReader.SetBlockOnTransponder(10, B10_11.Substring(0, 32)) <> 1 Then
                MousePointer = 0
                MsgBox1(Translation.Translate("txtMIDwriteERROR"), MsgBoxStyle.Exclamation, "")
                Return False
            End If
            If CardReader.SetBlockOnTransponder(11, B10_11.Substring(32, 32)) <> 1 Then
                MousePointer = 0
                MsgBox1(Translation.Translate("txtMIDwriteERROR"), MsgBoxStyle.Exclamation, "")
                Return False
            End If
            If CardReader.SetBlockOnTransponder(12, B12_13.Substring(0, 32)) <> 1 Then
                MousePointer = 0
                MsgBox1(Translation.Translate("txtMIDwriteERROR"), MsgBoxStyle.Exclamation, "")
                Return False
            End If
            If CardReader.SetBlockOnTransponder(13, B12_13.Substring(32, 32)) <> 1 Then
                MousePointer = 0
                MsgBox1(Translation.Translate("txtMIDwriteERROR"), MsgBoxStyle.Exclamation, "")
                Return False
            End If

            MousePointer = 0
            Return True
        Else
            'GO Back to WAIT_LOOP for 1 Second
            If Now.Subtract(TitleStart).Seconds > 1 Then
                ' The check uses the Seconds part of the elapsed TimeSpan, so polling continues
                ' until it reaches 2, roughly two seconds.
                MousePointer = 0
                MsgBox1(Translation.Translate("txtNoTrdFound"), MsgBoxStyle.Exclamation, "")
                Dim s As String = "REA: Could not read-in transponder from AccessManager [0081]"
                PDA_log(s)
                Return False
            Else
                ' Waits 100 ms and polls again; the wait cursor stays on meanwhile.
                Pause(100)
                GoTo WAIT_LOOP
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads blocks 8 to 13 from a transponder. A block 9 starting with 55555555 or AAAAAAAA is a
    ''' blank card that gets a new ID and keys; otherwise the ID data and keys are decrypted. After
    ''' checking the header and UID, PC authorization and the stored system ID decide whether the
    ''' card goes to slot 0, becomes the temporary card, or is refused. A blank card is then written
    ''' with WriteMasterCard.
    ''' </summary>
    Private Function ReadMasterCard() As Boolean
        Dim TRD As Byte
        Dim UID As Integer
        Dim MID_Version As Byte

        Dim SuchTilt As Boolean

        MousePointer = 11
        ' Same reader check as in WriteMasterCard.
        If CardReader.GetTransponderReaderType = 0 Then
            MousePointer = 0
            MsgBox1(Translation.Translate("txtNoTLFound"), MsgBoxStyle.Exclamation, "")
            Return False
        End If

        If CardReader.GetTransponder(TRD, UID, MID_Version) = 0 Then
            MsgBox1(Translation.Translate("txtPlaceTrdReader"), MsgBoxStyle.Information, "")
        Else
            Pause(100)
        End If

        'Lesen/Anzeigen
        Dim TitleStart As Date = Now
WAIT_LOOP:
        ' The type is not part of this condition. A non-zero UID with a type other than 1 skips
        ' the import and falls through to the time check below.
        If CardReader.GetTransponder(TRD, UID, MID_Version) = 1 AndAlso UID <> 0 Then
            Dim BLOCK_00_To_08 As String = ""
            Dim BLOCK_09 As String = ""
            Dim BLOCK_10_To_11 As String = ""
            Dim BLOCK_12_To_13 As String = ""
            Dim j As Integer


            'Daten aus Transponder
            If TRD = 1 Then
                ' ReadMID collects the card being read; its fields are filled below, and it is the
                ' object that gets saved or written.
                Dim ReadMID As New MasterCard
                'MId Tansktionen
                ReadMID.TransponderType = TransponderType.HITAG1
                ' Same eight-digit hex form that WriteMasterCard compares against.
                ReadMID.TransponderUID = Microsoft.VisualBasic.Strings.Right("00000000" & Hex(UID), 8)

                'BLOCK_00_To_08
                If CardReader.GetBlockFromTransponder(TRD, UID, 8, BLOCK_00_To_08) <> 1 Then
                    MousePointer = 0
                    MsgBox1(Translation.Translate("txtMIDreadERROR"), MsgBoxStyle.Exclamation, "")
                    Return False
                End If

                'BLOCK_09 ID-Daten
                If CardReader.GetBlockFromTransponder(TRD, UID, 9, BLOCK_09) <> 1 Then
                    MousePointer = 0
                    MsgBox1(Translation.Translate("txtMIDreadERROR"), MsgBoxStyle.Exclamation, "")
                    Return False
                End If

                'BLOCK_10_To_11 Public Schlüssel
                For j = 10 To 11
                    Dim Str As String = ""
                    If CardReader.GetBlockFromTransponder(TRD, UID, j, Str) <> 1 Then
                        MousePointer = 0
                        MsgBox1(Translation.Translate("txtMIDreadERROR"), MsgBoxStyle.Exclamation, "")
                        Return False
                    End If
                    ' Blocks 10-11 and 12-13 are joined in order so each pair can be split at
                    ' character 32 for decryption, matching how WriteMasterCard writes them.
                    BLOCK_10_To_11 &= Str
                Next

                'Block 12 To 13 Private Schlüssel
                For j = 12 To 13
                    Dim Str As String = ""
                    If CardReader.GetBlockFromTransponder(TRD, UID, j, Str) <> 1 Then
                        MousePointer = 0
                        MsgBox1(Translation.Translate("txtMIDreadERROR"), MsgBoxStyle.Exclamation, "")
                        Return False
                    End If
                    BLOCK_12_To_13 &= Str
                Next

                'Decrypt Data
                Dim aes As New AES128

                ' Read first byte in block 8 to get information abaut the card
                '"id_data" = Block 9

                Dim ID_DATA_1 As String = BLOCK_00_To_08
                ' ID_DATA_1 is block 8, used unencrypted for the header byte and the HR number;
                ' ID_DATA_2 is block 9, which holds the encrypted ID data.
                Dim ID_DATA_2 As String = BLOCK_09
                Dim CardCreateNow As Boolean = False
                Dim ID_DATA_Temp As String = ""

                ' A block 9 starting with 55555555 or AAAAAAAA is treated as a blank card: nothing
                ' is decrypted and new data is created instead.
                If BLOCK_09.StartsWith("55555555") Or BLOCK_09.StartsWith("AAAAAAAA") Then

                    'Neub. Masterkarte
                    CardCreateNow = True
                    ' New object IDs are 009 followed by five random digits, which is the prefix
                    ' the labels treat separately; the password starts as eight zeros.
                    Dim NewMasterCardID As String = "009" & RandomString(5, "0123456789")
                    Dim NewMasterCardPWD As String = "00000000"

                    ' Builds the same 32-character plain layout that decryption yields: UID, new
                    ' ID, password, version 01, the 4711 marker and FF. The parsing below
                    ' therefore works for both paths.
                    ID_DATA_Temp = ReadMID.TransponderUID & NewMasterCardID & NewMasterCardPWD & "014711" & "FF"
                    ' The private key is random and the public key is derived from it by domcom5e.
                    ' SuchTilt records that the card is new, for the refusal message later.
                    ReadMID.ServicePrivateKey = CreateRandomKey()
                    ReadMID.ServicePublicKey = domcom.domcom5e.Create_PublicFromPrivateKey(ReadMID.ServicePrivateKey)
                    SuchTilt = True

                Else
                    'Decrypt Data for an existing card
                    '### Byte 0 - 15 Schlüssel für Wopen MID Parameter
                    ID_DATA_Temp = aes.Decrypt4_32(ID_DATA_2.Substring(0, 32), aes.ProKey)
                    ' Only the first 32 characters of block 9 are decrypted; each key is decrypted
                    ' as two 32-character halves and rejoined.
                    ReadMID.ServicePublicKey = aes.Decrypt4_32(BLOCK_10_To_11.Substring(0, 32), aes.ProKey) & aes.Decrypt4_32(BLOCK_10_To_11.Substring(32, 32), aes.ProKey)
                    ReadMID.ServicePrivateKey = aes.Decrypt4_32(BLOCK_12_To_13.Substring(0, 32), aes.ProKey) & aes.Decrypt4_32(BLOCK_12_To_13.Substring(32, 32), aes.ProKey)

                End If


                '### carddata Transpondertyp und Konfigindex laden
                Select Case CByte(ID_DATA_1.Substring(0, 2))
                    ' The first two characters of block 8, converted by CByte, must equal 2, so 02
                    ' passes. Any other header rejects the card.
                    Case 2
                        ReadMID.TransponderValidationMode = TransponderValidationMode.UID
                        ReadMID.SpezialTransponderType = SpezialTransponderTypeMifare.MasterCard
                    Case Else
                        MousePointer = 0
                        MsgBox1(Translation.Translate("txtMIDnoMIDCardHeaderERROR"), MsgBoxStyle.Exclamation, "")
                        Return False
                End Select


                'Schreibkontrolle
                If ReadMID.TransponderUID <> ID_DATA_Temp.Substring(0, 8) Then
                    ' The UID inside the decrypted data must match the UID the reader reported; a
                    ' mismatch rejects the card with the manipulated message.
                    MousePointer = 0
                    MsgBox1(Translation.Translate("txtMIDManipulatedERROR"), MsgBoxStyle.Critical, "")
                    Return False
                End If

                'Set MasterCard (HR,HE,CC,DD)
                Dim ValidationKey As String = "??"

                ' The character at zero-based index 9 of block 8 selects the middle of the HR
                ' number: B gives HR, - gives HE, C gives CC, D gives DD, and anything else keeps
                ' ??.
                Select Case ID_DATA_1.Substring(9, 1)
                    Case "B"
                        ValidationKey = "HR"
                    Case "-"
                        ValidationKey = "HE"
                    Case "C"
                        ValidationKey = "CC"
                    Case "D"
                        ValidationKey = "DD"
                End Select

                ' HR number = characters 10-11, character 8, the validation key, then characters
                ' 12-15 of block 8. With 7 at index 8, B at 9, 12 at 10-11 and 3456 at 12-15, the
                ' result is 127HR3456.
                ReadMID.HRNumber = ID_DATA_1.Substring(10, 2) & ID_DATA_1.Substring(8, 1) & ValidationKey & ID_DATA_1.Substring(12, 4)

                ReadMID.TransponderUID = ID_DATA_Temp.Substring(0, 8)
                ' These fields come from fixed zero-based offsets of the decrypted ID data:
                ' ObjectID at 8-15 and ObjectPWD at 16-23.
                ReadMID.ObjectID = ID_DATA_Temp.Substring(8, 8)
                ReadMID.ObjectPWD = ID_DATA_Temp.Substring(16, 8)
                ' The version is characters 24-25 read as hex, so 01 gives 1 and 1A gives 26.
                ReadMID.Version = CByte("&H" & ID_DATA_Temp.Substring(24, 2))

                ReadMID.Valid = False
                ReadMID.Description = Translation.Translate("Read") & ": " & Date.Now

                ' Valid is set only when characters 26-29 are 47 and 11, the marker
                ' WriteMasterCard writes; Description records when the card was read.
                If ID_DATA_Temp.Substring(26, 2) = "47" And ID_DATA_Temp.Substring(28, 2) = "11" Then ReadMID.Valid = True

                'Print software version 
                Dim MasterCardName() As Byte = {0, 0, 0, 0}
                DB_GetParameter(13, MasterCardName(0))
                ' MasterCard5 is the system ID the card is compared with. It starts as 00FEFEFE
                ' and is replaced, in this priority, by the slot-0 card's object ID, the temporary
                ' card's object ID, or the parameter-derived value.
                Dim MasterCard5 As String = "00FEFEFE"

                If MasterCard.IsMasterCardExistAtDB = True Then

                    ' Both branches load the same slot-0 ObjectID, so this condition does not
                    ' change the value.
                    If PDA_PCAUTHDONE() <> 0 OrElse MasterCard.IsMultibleMasterCardsExistAtDB Then
                        MasterCard5 = MultiMasterCardDBConnector.Load(0).ObjectID
                    Else
                        MasterCard5 = MultiMasterCardDBConnector.Load(0).ObjectID
                    End If

                ElseIf MasterCard.IsTempMasterCardExistAtDB = True Then
                    MasterCard5 = TempMasterCardDBConnector.Load().ObjectID
                ElseIf PDA_PCAUTHDONE() > 0 Then
                    ' The parameter-derived value is used only when no card is stored and
                    ' PDA_PCAUTHDONE is positive; it is built as in LoadForm.
                    MasterCard5 = "00" & Mid(ByteArrayToHexAscii(MasterCardName), 1, 6)
                End If


                'Systemzugehörige Masterkarte 
                If PDA_PCAUTHDONE() = 0 OrElse MasterCard5 = "00FFFFFF" Then

                    ' Without PC authorization, or with the value 00FFFFFF, slot 0 holds a single
                    ' system card. If one exists, the read card is refused whether it is
                    ' identical, new or foreign; if none exists, it is saved there.
                    If MasterCard.IsMasterCardExistAtDB = True Then
                        'Nur zum Prüfen ob die eingelesene Masterkarte (identisch ist) schon im System vorhanden ist
                        Dim RecMasterCard As MasterCard = MultiMasterCardDBConnector.Load(0)

                        ' Whether the read card is the stored one is decided by TransponderUID
                        ' alone.
                        If RecMasterCard.TransponderUID = ReadMID.TransponderUID Then
                            'Die eingelesene Masterkarte (identisch) ist schon im System vorhanden
                            MousePointer = 0
                            MsgBox1(String.Format(Translation.Translate("Masterkarte ({0}, {1}) ist bereits in der Datenbank enthalten."), RecMasterCard.HRNumber, RecMasterCard.Description), MsgBoxStyle.Information, "")
                            Return False
                        Else
                            'Es ist bereits eine Masterkarte im System vorhanden ===> Abbruch
                            If CardCreateNow = True Then
                                MousePointer = 0
                                MsgBox1(Translation.Translate("Die eingelesene Masterkarte kann nicht übernommen werden.") & vbCrLf & Translation.Translate("Es ist bereits eine Masterkarte im System vorhanden."), MsgBoxStyle.Information, "")
                                Return False
                            Else
                                'Die eingelesene, systemfremde, Masterkarte kann nicht in das System übernommen werden
                                MousePointer = 0
                                MsgBox1(Translation.Translate("Die eingelesene, systemfremde, Masterkarte (Anlagen-Nr.: ") & ReadMID.ObjectID & Translation.Translate(") kann nicht übernommen werden."), MsgBoxStyle.Information, "")
                                Return False
                            End If
                        End If
                    Else

                        'Hat noch keine System-Masterkarte, (Verkaufsansicht, wo noch keine Masterkarte im System existiert)
                        If CardCreateNow = True Then

                            'Neue leere System-Masterkarte wurde eigelesen und soll gespeichert werden
                            If MultiMasterCardDBConnector.Save(0, ReadMID) = False Then
                                '==> Die Masterkarte konnte nicht gespeichert werden
                                MousePointer = 0
                                ' New and imported cards are saved to slot 0 the same way; a
                                ' failed save ends without writing the card.
                                MsgBox1(Translation.Translate("txtMIDsaveERROR"), MsgBoxStyle.Exclamation, "")
                                Return False
                            End If
                        Else
                            '==> Neue Masterkarte mit Private und Public Keys importiert
                            If MultiMasterCardDBConnector.Save(0, ReadMID) = False Then
                                '==> Die Masterkarte konnte nicht gespeichert werden
                                MousePointer = 0
                                MsgBox1(Translation.Translate("txtMIDsaveERROR"), MsgBoxStyle.Exclamation, "")
                                Return False
                            End If

                        End If

                    End If
                Else
                    'Im System
                    ' Den Daten-Schlüssel vergleichen, siehe ELSsystem vs. Data2007.x => 00AAAAAA vs. 00AAAAAA (.X ist wahrscheinlich ein Crypto Schlüssel)

                    If MasterCard5 = ID_DATA_Temp.Substring(8, 8) Then

                        ' With PC authorization, the card's object ID must equal MasterCard5. A
                        ' card whose UID IsMasterCardExistAtDB reports as stored is shown and not
                        ' saved again.
                        If MasterCard.IsMasterCardExistAtDB(ReadMID.TransponderUID) = True Then
                            'Die eingelesene Masterkarte ist schon im System vorhanden
                            MousePointer = 0
                            Dim RecMasterCard As MasterCard = MasterCard.FindMasterCardAtDB(ReadMID.TransponderUID)
                            MsgBox1(String.Format(Translation.Translate("Masterkarte ({0}, {1}) ist bereits in der Datenbank enthalten."), RecMasterCard.HRNumber, RecMasterCard.Description), MsgBoxStyle.Information, "")
                            Return False
                        End If

                        ' A matching card is saved as the temporary card in both branches, whether
                        ' or not one already exists; the message says it is removed when the
                        ' software is left.
                        If MasterCard.IsTempMasterCardExistAtDB = True Then
                            ' Strany, write the same 

                            If TempMasterCardDBConnector.Save(ReadMID) = False Then
                                MousePointer = 0
                                MsgBox1(Translation.Translate("txtMIDsaveERROR"), MsgBoxStyle.Exclamation, "")
                                Return False
                            End If

                            MousePointer = 0
                            MsgBox1(Translation.Translate("Die systemzugehörige Masterkarte wurde temporäre gespeichert.") & vbCrLf & Translation.Translate("Mit dem Verlassen der ELSmobile Software wird diese gelöscht."), MsgBoxStyle.Information, "")

                            ' This path returns True directly, so the final CardCreateNow write
                            ' step is not reached for a temporary card.
                            Return True
                        Else
                            If TempMasterCardDBConnector.Save(ReadMID) = False Then
                                MousePointer = 0
                                MsgBox1(Translation.Translate("txtMIDsaveERROR"), MsgBoxStyle.Exclamation, "")
                                Return False
                            End If

                            MousePointer = 0
                            MsgBox1(Translation.Translate("Die systemzugehörige Masterkarte wurde temporäre gespeichert.") & vbCrLf & Translation.Translate("Mit dem Verlassen der ELSmobile Software wird diese gelöscht."), MsgBoxStyle.Information, "")
                            Return True
                        End If



                    Else
                        'System anderer, Die eingelesene Masterkarte kann nicht übernommen werden
                        MousePointer = 0
                        ' SuchTilt is False for an existing card from another system and True for
                        ' a blank card; the blank-card message asks for it to be written first
                        ' with the other software.
                        If SuchTilt = False Then
                            MsgBox1(Translation.Translate("Die eingelesene, systemfremde, Masterkarte (Anlagen-Nr.: ") & ID_DATA_Temp.Substring(8, 8) & Translation.Translate(") kann nicht in das System (Anlagen-Nr.:") & " " & MasterCard5 & ") " & Translation.Translate("übernommen werden."), MsgBoxStyle.Information, "")
                        Else
                            MsgBox1(Translation.Translate("Die eingelesene Masterkarte ist nicht systemzugehörig (Anlagen-Nr.:") & " " & MasterCard5 & ") " & vbCrLf & Translation.Translate("Masterkarte zuerst mit der ELS Software beschreiben!"), MsgBoxStyle.Information, "")
                        End If
                        Return False
                    End If
                End If

                'In der neuen Masterkarte System Daten-Schlüssel einsschreiben
                If CardCreateNow = True Then
                    ' Only a blank card is written, after it has been saved to slot 0, so it gets
                    ' its new ID and keys; the success message shows only when WriteMasterCard
                    ' returns True.
                    If WriteMasterCard(ReadMID) = True Then
                        MsgBox1(Translation.Translate("txtMIDreadOK"), MsgBoxStyle.Information, "") 'Transponder übertragung erfolgreich.
                    End If
                Else
                    ' An imported card is left unchanged on the transponder; the message depends
                    ' on whether its ID has the 009 prefix.
                    If ReadMID.ObjectID.StartsWith("009") Then
                        MsgBox1(Translation.Translate("ELSmobileMIDNotWrite"), MsgBoxStyle.Information, "")
                    Else
                        MsgBox1(Translation.Translate("ELSMIDNotWrite"), MsgBoxStyle.Information, "")
                    End If
                End If

                MousePointer = 0
                Return True

            End If
        End If

        'GO Back to WAIT_LOOP for 1 Second
        If Now.Subtract(TitleStart).Seconds > 1 Then
            ' Reached when no qualifying transponder answered before the elapsed Seconds part
            ' exceeded 1; the read failure is also logged.
            MsgBox1(Translation.Translate("txtNoTrdFound"), MsgBoxStyle.Exclamation, "")
            Dim s As String = "REA: Could not read-in transponder from AccessManager [0081]"
            PDA_log(s)
        Else
            Pause(100)
            GoTo WAIT_LOOP
        End If

        ' Only the timeout path gets here, because the retry branch jumps back to WAIT_LOOP.
        MousePointer = 0
        Return False
    End Function


End Class
