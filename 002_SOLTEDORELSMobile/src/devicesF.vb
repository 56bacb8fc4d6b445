' Manages the device list form. It shows the devices stored in the device database and lets the
' user inspect, edit, delete, queue and decouple them through a context menu. It also adds new
' devices, read either over the infrared port or through the broadcast exchange. Adding runs in
' two stages: a button handler opens communication and fills CURRENT_DEVICE_TYPE and
' CURRENT_DEVICE_NUMBER, then one of the GO_FOR_* routines reads the device's settings and, if the
' user agrees, its stored authorisations into transponder and lock plan records. show_Devices
' rebuilds the list after every change, giving each item a slot-based Name and a type-plus-serial
' Tag that the menu, selection and lookup code parse back. The MousePointer property doubles as a
' busy flag: while it is not 0 the Back button only requests cancellation, which the card read
' loop in GO_FOR_ELS_PRO polls.
#Region "COMPILER OPTIONS"
Option Strict On
Option Explicit On
Option Infer Off
#End Region ' OPTIONS

Imports System.IO

Imports skctrl4
Imports System.ComponentModel
Imports System.Windows.Forms

Imports domcom
Imports domcom.domcom4e
Imports SOLTEDOR.ELS.Mobile.Enums

Partial Friend Class devicesF

#Region "CONSTANTS"

    ''' <summary>
    ''' Positions in the list view's image list, passed as the image index when show_Devices adds an
    ''' item; show_Devices uses -1 for types it has no icon for. Only the numeric value reaches the
    ''' list view, so the member order must stay aligned with the images.
    ''' </summary>
    Private Enum ICON_IDX
        ICON_ELSP = 0
        ICON_ACM
        ICON_PRO
        ICON_BAT
        ICON_GUARD
        ICON_PRO_47
        ICON_GUARD28
    End Enum

#End Region ' CONSTANTS

#Region "MEMBER VARIABLES"

    ''' <summary>
    ''' Device under work: btnAddDevice_Click and btnRFConfig_Click pass both fields to seek_Device
    ''' and then dispatch on them, while btnAddRFDevice_Click sets them from the broadcast reply.
    ''' The GO_FOR_* routines read them to find or create the database record and to label their
    ''' messages.
    ''' </summary>
    Private CURRENT_DEVICE_NUMBER As Integer
    Private CURRENT_DEVICE_TYPE As Byte

    ''' <summary>
    ''' Backing value of the MousePointer property; besides choosing the cursor it is the busy
    ''' marker that BtnBack_Click checks.
    ''' </summary>
    Private FrmMousePtr As Integer
    ''' <summary>
    ''' Set by the first Shown event and cleared by BtnBack_Click. FormClosing runs the Back logic
    ''' only while this is True, and Shown fills the list only once per showing.
    ''' </summary>
    Private FormShown As Boolean
    ''' <summary>
    ''' Guards LoadForm so the menu, column and tooltips are built only once; the Disposed handler
    ''' clears it.
    ''' </summary>
    Private FormLoaded As Boolean

    ''' <summary>
    ''' Set by BtnBack_Click when Back is pressed while busy; GO_FOR_ELS_PRO resets it before
    ''' reading cards and checks it after each pass.
    ''' </summary>
    Private CancelRequest As Boolean

#End Region '/ MEMBER VARIABLES

#Region "PROPERTIES"
    ''' <summary>
    ''' Type byte of the last device handled by the add or RF configuration buttons.
    ''' </summary>
    ReadOnly Property GetCurrentDeviceTyp() As Byte
        Get
            GetCurrentDeviceTyp = CURRENT_DEVICE_TYPE
        End Get
    End Property
#End Region ' PROPERTIES

#Region "INIT/LOAD/CLOSE"

    Public Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Builds the context menu in a fixed order that the rest of the file relies on. Index 0 and 1
    ''' are disabled header lines that cmsDevices_Opening overwrites with the device key and
    ''' description, index 11 is the decouple entry and index 13 the events entry. Items are
    ''' appended on every call, so LoadForm calls this only behind its FormLoaded guard.
    ''' </summary>
    Public Sub InitPopupMenu()

        With cmsDevices
            .Items.Add("--.--------")
            .Items.Add("-----------")
            .Items.Add(New ToolStripSeparator)
            .Items.Add(Translation.Translate("subDetails"))
            .Items.Add(Translation.Translate("subEdit"))
            .Items.Add(New ToolStripSeparator)
            .Items.Add(Translation.Translate("subDelete"))
            .Items.Add(New ToolStripSeparator)
            .Items.Add(Translation.Translate("subActToDo"))
            .Items.Add(Translation.Translate("subRemToDo"))
            .Items.Add(New ToolStripSeparator)
            .Items.Add(Translation.Translate("subDecoupleToDo"))
            .Items.Add(New ToolStripSeparator)
            .Items.Add(Translation.Translate("txtEvents"))

            .Items(0).Enabled = False
            .Items(1).Enabled = False

            ' Decouple starts disabled; cmsDevices_Opening enables it only for types that map to
            ' CommunicationProtocol.Mifare.
            .Items(11).Enabled = False

            Dim I, J As Integer
            For I = 0 To .Items.Count - 1
                If Not TypeOf .Items(I) Is ToolStripSeparator Then
                    J = J + 1
                    .Items(I).Name = "CMSI" & str0(J, 2, False)
                End If
            Next I
        End With
    End Sub
    ''' <summary>
    ''' Enter on the form opens the selected device for editing, the same as a double-click (code 4
    ''' in DoMenuAction). Other keys, and an empty selection, are ignored.
    ''' </summary>
    Private Sub devicesF_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        If e.KeyChar <> Chr(13) Then Exit Sub
        If Me.lvDevices.SelectedItem Is Nothing Then Exit Sub
        Me.DoMenuAction(4)
    End Sub
    ''' <summary>
    ''' Fills the list on the first Shown event only. The argument -1 requests no particular slot,
    ''' so show_Devices restores the previous selection by item name if it can.
    ''' </summary>
    Private Sub devicesF_Shown(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If Me.FormShown Then Exit Sub
        Me.FormShown = True

        Me.show_Devices(-1)
    End Sub
    Private Sub devicesF_Load(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LoadForm()
    End Sub
    ''' <summary>
    ''' Public so callers can prepare the form before showing it; the Load event calls it again.
    ''' LoadFormSettings runs before the guard, so every call applies the saved settings, while
    ''' everything below runs only on the first call.
    ''' </summary>
    Public Sub LoadForm()
        Call LoadFormSettings(Me)

        If Me.FormLoaded Then Exit Sub
        Me.FormLoaded = True

        ' Lets pending messages run before the captions and menu are built.
        DoEvents()
        Me.Text = Format2(ELS_MOBILE.AppTitle, Translation.Translate("txtDevices"))

        Me.lblTitle.Text = Translation.Translate("txtDevices")
        Me.btnBack.Text = Translation.Translate("Back")

        Me.InitPopupMenu()
        Me.lvDevices.Columns.Add(Translation.Translate("Description"), Me.lvDevices.Width - 20)
        Me.lvDevices.HeaderStyle = ColumnHeaderStyle.Nonclickable

        Me.btnService.Visible = True

        ' The RF configuration button is shown only when ELS4PDA_RFCONFIG is set; otherwise it
        ' keeps its designer visibility.
        If ELS_MOBILE.ELS4PDA_RFCONFIG Then
            Me.btnRFConfig.Visible = True
        End If

        Dim tmp As String
        ' The service tooltip depends on two flags. With ELS4PDA_SERVICE it is a fixed German or
        ' English text chosen by LG_GR. Otherwise it is a translated text, and in that case the
        ' button caption is replaced too.
        If ELS_MOBILE.ELS4PDA_SERVICE Then
            If LG_GR Then
                tmp = " Servicebericht (SB+) "
            Else
                tmp = " Service report (SR+) "
            End If
        Else
            tmp = " " & Translation.Translate("txt_Servicereport") & " "
            Me.btnService.Text = Translation.Translate("txt_SR2")
        End If
        ToolTip1.SetToolTip(Me.btnService, tmp)

        tmp = " " & Translation.Translate("txt_AddDevice_IR") & "... "
        ToolTip1.SetToolTip(Me.btnAddDevice, tmp)
        tmp = " " & Translation.Translate("txt_AddDevice_RF") & "... "
        ToolTip1.SetToolTip(Me.btnAddRFDevice, tmp)
    End Sub
    ''' <summary>
    ''' Closing the form after it has been shown goes through the Back logic, so the list is
    ''' cleared, settings saved and DialogResult set to OK. Before the first Shown event nothing is
    ''' saved. While busy, BtnBack_Click only sets CancelRequest and the close is not cancelled.
    ''' </summary>
    Private Sub devicesF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not Me.FormShown Then
            Exit Sub
        End If
        Me.BtnBack_Click(Me.btnBack, New System.EventArgs)
    End Sub
    Private Sub devicesF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Me.FormLoaded = False
    End Sub

#End Region ' INIT/LOAD/CLOSE

#Region "METHODS"

    ''' <summary>
    ''' Only 0 (default), 11 (wait) and 13 (app starting) are accepted; any other value raises
    ''' run-time error 5, after the backing field has already been updated. The chosen cursor is
    ''' copied to the controls, errors while doing so are swallowed, and Pause(20) follows.
    ''' </summary>
    Private Property MousePointer() As Integer
        Get
            Return Me.FrmMousePtr
        End Get
        Set(ByVal Value As Integer)
            Me.FrmMousePtr = Value

            Select Case Me.FrmMousePtr
                Case 0 '00(DEFAULT)
                    Me.Cursor = Cursors.Default
                Case 11 '11(WAITCURSOR)
                    Me.Cursor = Cursors.WaitCursor
                Case 13 '13(APPSTARTING-CURSOR)
                    Me.Cursor = Cursors.AppStarting
                Case Else
                    Err.Raise(5)
            End Select

            Dim oObj As Control
            Try
                ' Only the form's direct Controls are visited, not nested children.
                For Each oObj In Me.Controls
                    oObj.Cursor = Me.Cursor
                Next oObj
            Catch
            End Try

            Call Pause(20)
        End Set
    End Property
    ''' <summary>
    ''' Finds the list item whose Tag equals the type-and-serial key that show_Devices stores,
    ''' centres it through CenterListItemIndex (optionally focusing it) and returns its index. It
    ''' returns -1 when the device is not listed, and then nothing is selected. The GO_FOR_*
    ''' routines call it for known devices before asking whether to reread authorisations.
    ''' </summary>
    Private Function LvSelectDevice(ByVal dTypB As Byte, _
    ByVal dSNrI As Integer, _
    Optional ByVal SetFocused As Boolean = True) As Integer

        Dim dTypH As String = hex0(dTypB, 2)
        Dim dSNrH As String = hex0(dSNrI, 8)
        Dim Found As Boolean
        Dim X As Integer
        For X = 0 To Me.lvDevices.Items.Count - 1
            If CStr(Me.lvDevices.Items(X).Tag) = dTypH & dSNrH Then
                CenterListItemIndex(Me.lvDevices, X, SetFocused)
                Found = True
                Exit For
            End If
        Next X
        ' After a full loop without a match X is one past the last index, so it is replaced by -1.
        If Not Found Then X = -1

        LvSelectDevice = X
    End Function


#End Region ' METHODS

#Region "GUI"

#Region "TOPBAR"
    ''' <summary>
    ''' Doubles as a cancel button. While MousePointer is not 0 an operation is running, and the
    ''' click only sets CancelRequest, which GO_FOR_ELS_PRO sees because its read loop calls
    ''' Application.DoEvents. When idle it clears the list, saves form settings, marks the form as
    ''' not shown and sets DialogResult OK, which ends a modal showing.
    ''' </summary>
    Private Sub BtnBack_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        If Me.MousePointer <> 0 Then
            Me.CancelRequest = True
            Exit Sub
        End If

        Me.lvDevices.Items.Clear()
        Call SaveFormSettings(Me)
        Me.FormShown = False
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Adds or refreshes a device over the infrared path; in demo mode it only warns. Otherwise the
    ''' port is opened, seek_Device looks for the device, and the type it leaves in
    ''' CURRENT_DEVICE_TYPE picks the reader routine. Each failure shows a message and closes the IR
    ''' link, while the success path ends with cleanup_Communication instead.
    ''' </summary>
    Private Sub btnAddDevice_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnAddDevice.Click
        Dim tmp As String

        If DEMO_MODE Then
            If LG_GR Then tmp = "ELSmobile im DEMO-Modus ohne gültige Lizenznummer.!" Else tmp = "ELSmobile in DEMO-Mode without valid license number.!"
            Call MsgBox1(tmp, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If

        ' Setting 11 also marks the form busy, so Back only requests cancellation until the cursor
        ' returns to 0 at the end.
        Me.MousePointer = 11 '(vbhourglass)

        PDA_log("DEV: user wants to add a device [0035]")

        'if no communication could be established with the current port
        If Not COMMUNICATIONS.prepare_Communication(ActisysComPort) Then
            Call MsgBox1(Translation.Translate("txt_ErrorComPort"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            DLL_DECLARES.soltedorComDll_closeIr()

            'Exit if device could not be found...
        ElseIf Not COMMUNICATIONS.seek_Device(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER, True) Then
            Call MsgBox1(Translation.Translate("obgNoResponse"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            DLL_DECLARES.soltedorComDll_closeIr()
        Else
            ' Types 21, 50, 52 and 54 share one routine, 33 and 34 use GO_FOR_GUARDIAN, and 64,
            ' 65, 73, 75, 77 and 79 use GO_FOR_PROTECTOR. Any other type is only reported as hex
            ' text.
            Select Case Me.CURRENT_DEVICE_TYPE
                Case 21
                    GO_FOR_ELSP_AND_AM()
                Case 33, 34
                    GO_FOR_GUARDIAN()
                Case 50, 52, 54
                    GO_FOR_ELSP_AND_AM()
                Case 64, 65, 73, 75, 77, 79
                    GO_FOR_PROTECTOR()

                Case Else
                    Call MsgBox1("<Unknown device type: " & hex0(CURRENT_DEVICE_TYPE, 2) & ">", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")

            End Select

            COMMUNICATIONS.cleanup_Communication()
        End If

        Me.MousePointer = 0
    End Sub
    ''' <summary>
    ''' Adds a device reached through the broadcast exchange in STKCOM_4. The first broadcast fills
    ''' domcom.xBroadcastData. The handler then rejects unsupported types, refused variants and
    ''' devices assigned to another installation, authenticates devices not yet listed, logs in for
    ''' ELS protocol devices and passes the data to GO_FOR_ELS_PRO. Every rejection jumps to PROCE1.
    ''' </summary>
    Private Sub btnAddRFDevice_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRFDevice.Click
        Dim KeyOK As Boolean
        Dim tmp As String
        Dim dvCpyLine As String = ""
        Dim lvCnt As Integer = -1

        If DEMO_MODE Then
            If LG_GR Then tmp = "ELSmobile im DEMO-Modus ohne gültige Lizenznummer.!" Else tmp = "ELSmobile in DEMO-Mode without valid license number.!"
            Call MsgBox1(tmp, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If

        Me.MousePointer = 11 '(vbhourglass)

        Dim DeviceTyp As String
        Dim DeviceSNr As String
        Dim dvCpyStr As String
        Dim DeviceDesc As String
        Dim DeviceCpuID1 As String
        Dim DevicePublicKey1 As String
        Dim _MasterCard As MasterCard

        PDA_log("DEV: user wants to add a device [0035]")
        DeviceDesc = "ELS Pro"

        DeviceCpuID1 = StringS("0", 24)
        DevicePublicKey1 = ""
        ' The first broadcast goes out with an empty type and serial FFFFFFFF. Only when it
        ' succeeds is the active master card fetched and the reply parsed; on failure the body is
        ' skipped and only the cursor is reset.
        If STKCOM_4.Handle_DeviceBroadcast4("", "FFFFFFFF", DeviceCpuID1, True) Then
            _MasterCard = MasterCard.GetActiveMasterCard(True)

            Dim dv As Objects.Device
            With domcom.xBroadcastData
                ' The reply field holds the two-character type followed by the serial. The same
                ' type-then-serial layout is compared with list item tags below.
                DeviceTyp = Mid(._02_DEVICE_TYP_SNR, 1, 2)
                DeviceSNr = Mid(._02_DEVICE_TYP_SNR, 3)
                DeviceDesc = GetTypeNameForDeviceType(DeviceTyp)

                ' Types whose protocol is None are refused before anything is written to the
                ' database.
                If CommunicationProtocol.None = GetProtocolForDeviceType(DeviceTyp) Then

                    dvCpyStr = AddChr34(DeviceTyp & "." & DeviceSNr)
                    tmp = USINGX.using1S(Translation.Translate("Daten vom Gerät # wurden empfangen."), dvCpyStr) & vbCrLf
                    tmp = tmp & USINGX.using1S(Translation.Translate("Dieser Gerätetyp wird nicht Unterstützt!"), Mid(._00_DEST_TYP_SNR, 3, 8))

                    Call MsgBox1(tmp, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                    GoTo PROCE1
                End If

                'read lock's data...
                If GetProtocolForDeviceType(DeviceTyp) = Enums.CommunicationProtocol.Mifare AndAlso DeviceTyp = "26" Then
                    Dim mstr2 As String = ""
                    mstr2 = MifareProtocol.GET_DEVICEPARA(DeviceTyp, Mid(._02_DEVICE_TYP_SNR, 3, 8), "", False)

                    If mstr2 <> "" Then
                        Dim Art As String = Mid(mstr2, 9, 2)
                        dvCpyStr = AddChr34(DeviceTyp & "." & DeviceSNr)
                        ' AndAlso binds tighter than OrElse, so this reads (Art is not 00 and not
                        ' 04) or Art is 45. Any variant other than 00 and 04 is refused: 04
                        ' continues, while 45 or 12 stops here.
                        If Art <> "00" AndAlso Art <> "04" OrElse Art = "45" Then
                            tmp = USINGX.using1S(Translation.Translate("Daten vom Gerät # wurden empfangen."), dvCpyStr) & vbCrLf
                            tmp = tmp & USINGX.using1S(Translation.Translate("Gerätevarianten ACM-T, ACM-ITT und ELS RF-NetManager"), "") & vbCrLf
                            tmp = tmp & USINGX.using1S(Translation.Translate("können nicht hinzugefügt werden!"), Mid(._00_DEST_TYP_SNR, 3, 8))

                            Call MsgBox1(tmp, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                            GoTo PROCE1
                        End If
                    End If
                End If
                ' A device already in the database gives its description and, if it is listed, its
                ' list index in lvCnt. lvCnt stays -1 when the record is missing or not shown.
                dv = Connectors.DeviceDBConnector.Find(valHexStrB(DeviceTyp), valHexStrI(DeviceSNr))

                If dv IsNot Nothing Then
                    dvCpyLine = dv.Description
                    Dim idx As Integer
                    For idx = 0 To Me.lvDevices.Items.Count - 1

                        If CStr(Me.lvDevices.Items(idx).Tag) = DeviceTyp & DeviceSNr Then
                            lvCnt = idx
                            Exit For
                        End If
                    Next
                End If

                ' Destination 01FFFFFFFF is accepted as it is. Any other destination must equal 01
                ' followed by the active master card's ObjectID; with ObjectID 0000ABCD, for
                ' example, only 010000ABCD passes.
                If ._00_DEST_TYP_SNR <> "01FFFFFFFF" Then
                    If ._00_DEST_TYP_SNR <> "01" & _MasterCard.ObjectID Then
                        dvCpyStr = AddChr34(DeviceTyp & "." & DeviceSNr)
                        tmp = USINGX.using1S(Translation.Translate("Daten vom Gerät # wurden empfangen."), dvCpyStr) & vbCrLf
                        tmp = tmp & USINGX.using1S(Translation.Translate("Dieses Gerät ist jedoch einer anderen Anlage (#) zugeordnet.!"), Mid(._00_DEST_TYP_SNR, 3, 8))
                        Call MsgBox1(tmp, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                        GoTo PROCE1
                    End If
                End If

                ' A listed device skips authentication and the production data read and is only
                ' centred in the list. Both paths then continue to the login and GO_FOR_ELS_PRO.
                If lvCnt >= 0 Then
                    CenterListItemIndex(Me.lvDevices, lvCnt, True)
                Else
                    'check device-authentisation
                    If Not Objects.Device.CheckDeviceAuthentication(dv, DeviceTyp, DeviceSNr, ._10_NONCE, DeviceCpuID1) Then
                        GoTo PROCE1
                    End If

                    ' After the destination check above the field always starts with 01. So when
                    ' the dotless source differs, type 1 plus the serial from character 3 on
                    ' rebuild it.
                    If Not Replace(domcom.domcom5e.Get_SourceDevice(), ".", "") = ._00_DEST_TYP_SNR Then
                        domcom.domcom5e.Set_SourceDevice(1, valHexStrI(Mid(._00_DEST_TYP_SNR, 3)))
                    End If

                    ' Production data is read with the protocol's own reader, and a failure aborts
                    ' the add.
                    Select Case GetProtocolForDeviceType(DeviceTyp)
                        Case CommunicationProtocol.None
                            GoTo PROCE1
                        Case CommunicationProtocol.ELS
                            If Not ELSProtocol.ReadProdData(DeviceTyp, DeviceSNr, DeviceDesc) Then
                                GoTo PROCE1
                            End If
                        Case CommunicationProtocol.Mifare
                            If Not MifareProtocol.ReadProdData(DeviceTyp, DeviceSNr, DeviceDesc) Then
                                GoTo PROCE1
                            End If
                    End Select

                    ' The CPU ID and public key are taken from the broadcast data only on this
                    ' unlisted path. For listed devices the key stays empty, and GO_FOR_ELS_PRO
                    ' stores key info only for new records with a non-empty key.
                    DeviceCpuID1 = ._03_CPU_ID
                    DevicePublicKey1 = ._04_KEY_DEV_PUB

                    ' A second broadcast follows, addressed to the real type and serial and now
                    ' carrying the captured CPU ID.
                    If Not STKCOM_4.Handle_DeviceBroadcast4(DeviceTyp, DeviceSNr, DeviceCpuID1, False) Then
                        GoTo PROCE1
                    End If
                End If
            End With

            ' Only ELS protocol devices need a login here. When the login fails and KeyOK comes
            ' back True, a timeout message is shown before aborting; with KeyOK False the abort is
            ' silent.
            Select Case GetProtocolForDeviceType(DeviceTyp)
                Case CommunicationProtocol.None
                Case CommunicationProtocol.ELS
                    If Not domcom.ELSPro_Login(DeviceTyp, DeviceSNr, DeviceDesc, KeyOK) Then
                        If KeyOK Then
                            domcom.TimeoutMessage(DeviceTyp, DeviceSNr, DeviceDesc)
                        End If
                        GoTo PROCE1
                    End If
                Case CommunicationProtocol.Mifare
            End Select

            ' The hex strings become the numeric fields that the GO_FOR_* code uses; LoopActive is
            ' raised only while GO_FOR_ELS_PRO runs.
            Me.CURRENT_DEVICE_TYPE = valHexStrB(DeviceTyp)
            Me.CURRENT_DEVICE_NUMBER = valHexStrI(DeviceSNr)
            LoopActive = True

            Me.GO_FOR_ELS_PRO(DeviceTyp, DeviceSNr, DeviceDesc, DeviceCpuID1, DevicePublicKey1)
            LoopActive = False

        End If
' Common exit for every rejection and for the normal end. Resetting the cursor also ends the busy
' state that Back checks.
PROCE1:
        Me.MousePointer = 0
    End Sub

    ''' <summary>
    ''' Opens the RF network configuration dialog for a device found on the infrared port. Demo
    ''' mode, a failed port and a missing device each stop with a message; the port and device
    ''' failures also close the IR link and clear the busy cursor before leaving.
    ''' </summary>
    Private Sub btnRFConfig_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnRFConfig.Click
        Dim tmp As String

        If DEMO_MODE Then
            If LG_GR Then tmp = "ELSmobile im DEMO-Modus ohne gültige Lizenznummer.!" Else tmp = "ELSmobile in DEMO-Mode without valid license number.!"
            Call MsgBox1(tmp, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If

        Me.MousePointer = 11 '(vbhourglass)

        If Not COMMUNICATIONS.prepare_Communication(ActisysComPort) Then
            Call MsgBox1(Translation.Translate("txt_ErrorComPort"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            DLL_DECLARES.soltedorComDll_closeIr()
            Me.MousePointer = 0
            Exit Sub
        End If

        If Not COMMUNICATIONS.seek_Device(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER, True) Then
            Call MsgBox1(Translation.Translate("obgNoResponse"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            DLL_DECLARES.soltedorComDll_closeIr()
            Me.MousePointer = 0
            Exit Sub
        End If

        ' Only types 34, 75 and 79 are accepted. Communication is cleaned up before the modal
        ' rfioconfigF dialog opens, and the dialog is disposed after a pause. Any other type falls
        ' through to a bilingual refusal that shows the type and serial.
        Select Case Me.CURRENT_DEVICE_TYPE
            Case 34, 75, 79
                COMMUNICATIONS.cleanup_Communication()
                Dim rfConfigForm As New rfioconfigF
                rfConfigForm.ShowDialog()
                Call Pause(100)
                rfConfigForm.Dispose()
                Me.MousePointer = 0
                Exit Sub
        End Select

        Dim msgText As String
        If LG_GR Then
            msgText = USINGX.using2S("Gerät: #.#", hex0(CURRENT_DEVICE_TYPE, 2), hex0(CURRENT_DEVICE_NUMBER, 8)) & vbCrLf
            msgText = msgText & "Keine RF-NetManager-Konfiguration mit diesem Gerät möglich.!"
        Else
            msgText = USINGX.using2S("Device: #.#", hex0(CURRENT_DEVICE_TYPE, 2), hex0(CURRENT_DEVICE_NUMBER, 8)) & vbCrLf
            msgText = msgText & "RF-NetManager-Configuration with this device is not possible.!"
        End If
        Call MsgBox1(msgText, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
        DLL_DECLARES.soltedorComDll_closeIr()

        Me.MousePointer = 0
    End Sub

    ''' <summary>
    ''' Counterpart of cmsDevices_ItemClicked. The timer fires once, and its Interval carries the
    ''' action code plus one, so subtracting one recovers the code. For example, edit has code 4,
    ''' ItemClicked sets Interval 5, and this tick calls DoMenuAction(4) about 5 ms later.
    ''' </summary>
    Private Sub TimerMenuAction_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerMenuAction.Tick
        TimerMenuAction.Enabled = False
        Me.DoMenuAction(TimerMenuAction.Interval - 1)
    End Sub

    ''' <summary>
    ''' Double-click maps to code 4, editing the selected device.
    ''' </summary>
    Private Sub lvDevices_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvDevices.DoubleClick
        Me.DoMenuAction(4)
    End Sub

    ''' <summary>
    ''' Delete maps to code 5, which asks for confirmation before removing the record.
    ''' </summary>
    Private Sub lvDevices_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvDevices.KeyDown
        Select Case e.KeyCode
            Case Keys.Delete
                Me.DoMenuAction(5)
        End Select
    End Sub

#End Region ' TOPBAR

#End Region ' GUI

#Region "TREIBER"

    ''' <summary>
    ''' serviceF is prepared under the wait cursor, and the cursor is reset before the modal dialog
    ''' so this form is not busy while it is open. After it closes, switching TopMost on and off
    ''' again with pauses brings this form back to the front.
    ''' </summary>
    Private Sub btnService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnService.Click
        Me.MousePointer = 11
        serviceF.LoadForm()
        Me.MousePointer = 0
        serviceF.ShowDialog()
        Call Pause(50)

        Me.TopMost = True
        Call Pause(50)
        Me.TopMost = False
    End Sub

    ''' <summary>
    ''' Rebuilds the list from database slots 0 to 199 and skips empty slots. Each item's Name is
    ''' DBID plus the slot number, which the menu code cuts at character 5 to reload the record; its
    ''' Tag is the type-plus-serial key used by LvSelectDevice and the RF add path. currentDevID
    ''' selects the item for that slot, and -1 instead restores the item previously selected by
    ''' Name. When neither matches, the old selected position is reselected, clamped to the new
    ''' count.
    ''' </summary>
    Public Sub show_Devices(Optional ByVal currentDevID As Integer = -1)
        Dim item As System.Windows.Forms.ListViewItem
        Dim accID As Integer = -1
        Dim dv As Objects.Device
        Dim imgIdx As Integer

        Me.MousePointer = 11

        Dim cSel As String = ""
        Dim cIdx As Integer = 0
        Dim FoundIt As Boolean = False

        Dim DevNoElsPrgCard As Boolean

        ' The selection is captured before Clear, because Clear drops it.
        If lvDevices.SelectedItems.Count > 0 Then
            cSel = lvDevices.SelectedItems(0).Name
            cIdx = lvDevices.SelectedIndices(0)
        End If
        ' Hiding the list and BeginUpdate keep it from repainting for each added item; both are
        ' undone at the end.
        Me.lvDevices.Visible = False
        Me.lvDevices.Items.Clear()
        Me.lvDevices.BeginUpdate()

        DevNoElsPrgCard = False
        Dim objWriter As StreamWriter = Nothing

        If DevNoElsPrgCard = True Then
            objWriter = New StreamWriter(ELS_MOBILE.WorkingDir & "ELSmobile_DUMP.CSV")
            objWriter.WriteLine("Index;Type;ID;Description")
        End If

        For idx As Integer = 0 To 199
            ' idx never exceeds 199, so CByte does not overflow.
            dv = Connectors.DeviceDBConnector.Load(CByte(idx))
            If dv IsNot Nothing Then
                ' Types not listed here get image index -1, so the item shows no icon.
                Select Case dv.DeviceType
                    Case 21
                        imgIdx = ICON_IDX.ICON_ELSP
                    Case 33, 34
                        imgIdx = ICON_IDX.ICON_GUARD
                    Case 38, 45, 46, 47, 50, 52, 54
                        imgIdx = ICON_IDX.ICON_ACM
                    Case 64, 65, 73, 75, 77, 79
                        imgIdx = ICON_IDX.ICON_PRO
                    Case 71, 72, 83
                        imgIdx = ICON_IDX.ICON_PRO_47
                    Case 40, 41
                        imgIdx = ICON_IDX.ICON_GUARD28
                    Case Else
                        imgIdx = -1
                End Select

                Dim t1 As String
                ' The shown text is the description cut to 40 characters and right-trimmed. When
                ' dllMID reports &HFF for its first position, the serial is shown as <0x...>
                ' instead of the text.
                t1 = RTrim(Mid(dv.Description, 1, 40))
                If DLL_DECLARES.dllMID(t1, 1) <> &HFF Then
                    item = Me.lvDevices.Items.Add(t1, imgIdx)
                    If DevNoElsPrgCard = True Then
                        objWriter.WriteLine(idx & ";" & hex0(dv.DeviceType, 2) & ";" & hex0(dv.SerialNumber, 8) & ";" & t1)
                    End If
                Else
                    item = Me.lvDevices.Items.Add("<0x" & hex0(dv.SerialNumber, 8) & ">", imgIdx)
                    If DevNoElsPrgCard = True Then
                        objWriter.WriteLine(idx & ";" & hex0(dv.DeviceType, 2) & ";" & hex0(dv.SerialNumber, 8) & ";n/a")
                    End If
                End If

                item.Name = "DBID" & str0(idx, 3, False)
                item.Tag = hex0(dv.DeviceType, 2) & hex0(dv.SerialNumber, 8)

                ' With currentDevID -1 the previously selected Name wins; with any other value
                ' only the slot test below can select. FoundIt keeps the first match.
                If currentDevID = -1 AndAlso Not FoundIt AndAlso item.Name = cSel Then
                    accID = item.Index
                    FoundIt = True
                End If
                If Not FoundIt AndAlso idx = currentDevID Then
                    accID = item.Index
                    FoundIt = True
                End If

            End If
        Next
        ' Fallback example: if item 7 was selected and the list now holds 5 items, item 4 is
        ' selected and scrolled into view. An empty list selects nothing.
        If Not FoundIt Then
            If Me.lvDevices.Items.Count > 0 Then
                cIdx = System.Math.Min(Me.lvDevices.Items.Count - 1, cIdx)
                Me.lvDevices.Items(cIdx).Selected = True
                Me.lvDevices.Items(cIdx).EnsureVisible()
            End If
        End If

        If DevNoElsPrgCard = True Then
            objWriter.Close()
        End If

        Me.txtDevCnt.Text = "(" & Me.lvDevices.Items.Count & ")"

        ' A matched item is centred and selected through CenterListItemIndex while the list is
        ' still hidden.
        If accID >= 0 Then CenterListItemIndex(Me.lvDevices, accID, True)
        Me.lvDevices.EndUpdate()
        Me.lvDevices.Visible = True

        Me.MousePointer = 0
    End Sub

    ''' <summary>
    ''' Refreshes the menu for the selected device each time it opens. The opening is cancelled when
    ''' nothing is selected or the slot parsed from the item Name no longer holds a record. The
    ''' header items get the type.serial key and the description; a description over 30 characters
    ''' is cut to its first 27 characters plus three dots, so a 35-character text shows 30
    ''' characters.
    ''' </summary>
    Private Sub cmsDevices_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsDevices.Opening
        Dim tmp As String

        If Me.lvDevices.SelectedItems.Count = 0 Then
            e.Cancel = True
            Exit Sub
        End If
        Dim curIdx As Integer = valI(Mid(Me.lvDevices.SelectedItems(0).Name, 5))
        Dim dv As Objects.Device = Connectors.DeviceDBConnector.Load(CByte(curIdx))
        If dv Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If
        Me.cmsDevices.Items(0).Text = hex0(dv.DeviceType, 2) & "." & hex0(dv.SerialNumber, 8)
        Dim tmpHex0 As String

        tmpHex0 = hex0(dv.DeviceType, 2)
        ' Only types that map to CommunicationProtocol.Mifare can be decoupled, matching the
        ' factory reset in action 8.
        If GetProtocolForDeviceType(tmpHex0) = Enums.CommunicationProtocol.Mifare Then
            Me.cmsDevices.Items(11).Enabled = True
        Else
            Me.cmsDevices.Items(11).Enabled = False
        End If

        Dim DeviceDesc As String = RTrim(dv.Description)
        If Len(DeviceDesc) > 30 Then
            Me.cmsDevices.Items(1).Text = Mid(DeviceDesc, 1, 27) & "..."
        Else
            Me.cmsDevices.Items(1).Text = DeviceDesc
        End If

        Dim FoundOpenEvents As Boolean
        Dim zKEY As Byte
        'check autorun list if n.x events of this device had been transmitted before...
        For zKEY = 0 To 19
            tmp = New String(DLL_DECLARES.dllChr(&H0), (10 * 5) + 1)
            Dim DEV_CNT As Integer = DLL_DECLARES.ELS_getEventsDeviceList(zKEY, tmp)

            If DEV_CNT = 0 Then
                Exit For
            Else
                Dim I As Integer
                For I = 0 To DEV_CNT - 1
                    Dim MIDX As Integer = 5 * I + 1
                    If DLL_DECLARES.dllMID(tmp, MIDX) = dv.DeviceType Then
                        tmpHex0 = Mid(tmp, MIDX + 1, 4)
                        If DLL_DECLARES.Wchars2integer(tmpHex0, 4) = dv.SerialNumber Then
                            FoundOpenEvents = True
                            Exit For
                        End If
                    End If
                Next
            End If
            If FoundOpenEvents Then
                Exit For
            End If
        Next zKEY

        'check user's open events...
        Me.cmsDevices.Items(13).Enabled = FoundOpenEvents
    End Sub

    ''' <summary>
    ''' The action does not run inside the click handler. The code parsed from the item name after
    ''' CMSI goes into the timer Interval, plus one because an Interval below 1 is not allowed, and
    ''' the timer runs it after this handler returns and the menu closes. The header codes 1 and 2
    ''' have no case in DoMenuAction.
    ''' </summary>
    Private Sub cmsDevices_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmsDevices.ItemClicked

        Dim intMenuResult As Integer = valI(Mid(e.ClickedItem.Name, 5))
        TimerMenuAction.Interval = intMenuResult + 1
        TimerMenuAction.Enabled = True

    End Sub

    Private Sub DoMenuAction(ByVal intMenuResult As Integer)
        If Me.lvDevices.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim curIdx As Integer = valI(Mid(Me.lvDevices.SelectedItems(0).Name, 5))
        Dim dv As Objects.Device = Connectors.DeviceDBConnector.Load(CByte(curIdx))

        Dim msgText As String
        Dim ModulX As Byte
        Select Case intMenuResult
            Case 3
                If dv Is Nothing Then Exit Sub

                msgText = Translation.Translate("txtDevice") & ": " & hex0(dv.DeviceType, 2) & "." & hex0(dv.SerialNumber, 8) & vbCrLf & Translation.Translate("txtNewData") & " "
                If ToDoElementDBConnector.Exist(dv, ToDoElementState.PCWROTEDATA) Then
                    msgText = msgText & Translation.Translate("txtYes")
                Else
                    msgText = msgText & Translation.Translate("txtNo")
                End If

                msgText = msgText & vbCrLf & Translation.Translate("txtDeviceType") & ": "

                Select Case dv.DeviceType

                    Case 21
                        ' For type 21, EEPROM type 63 reads as extended and every other value as
                        ' normal.
                        Select Case dv.Info.EEPROMType

                            Case 3
                                msgText = msgText & Translation.Translate("txt_NormalType")
                            Case 63
                                msgText = msgText & Translation.Translate("txt_ExtendedType")
                            Case Else
                                msgText = msgText & Translation.Translate("txt_NormalType")
                        End Select

                        If dv.DeviceType = 21 Then
                            ' Modules 1 to 4 are shown with zero-based labels [0] to [3]. Codes 0,
                            ' 1 and 3 are translated, and any other code is shown as hex.
                            For I As Byte = 1 To 4
                                If I = 1 Then
                                    ModulX = dv.Info.Modul1
                                ElseIf I = 2 Then
                                    ModulX = dv.Info.Modul2
                                ElseIf I = 3 Then
                                    ModulX = dv.Info.Modul3
                                ElseIf I = 4 Then
                                    ModulX = dv.Info.Modul4
                                End If

                                msgText = msgText & vbCrLf & Translation.Translate("txtModule") & " [" & (I - 1) & "]: "
                                Select Case ModulX
                                    Case 0
                                        msgText = msgText & Translation.Translate("txtModuleNone")
                                    Case 1
                                        msgText = msgText & Translation.Translate("txtModuleM")
                                    Case 3
                                        msgText = msgText & Translation.Translate("txtModuleS")
                                    Case Else
                                        msgText = msgText & hex0(ModulX, 2)
                                End Select
                            Next I
                        End If

                    Case 33, 34
                        Select Case dv.DeviceType
                            Case 33
                                msgText = msgText & Translation.Translate("txt_Guardian") & " - " & Translation.Translate("txt_Standard")
                            Case 34
                                msgText = msgText & Translation.Translate("txt_Guardian_online") & " - " & Translation.Translate("txt_Radio_RF")
                        End Select

                    Case 50
                        msgText = msgText & "Lockwerk AccessManager V1"

                    Case 52
                        msgText = msgText & "Lockwerk AccessManager V2"

                    Case 54
                        msgText = msgText & "Lockwerk AccessManager V3"
                        ' IDs are shown only in debug mode. A device ID of &HFFFFFF or more, or an
                        ' area ID of &HFFFF or more, is shown as -.
                        If ELS_MOBILE.ELS4PDA_DEBUG Then
                            Dim DeviceID As Integer = dv.Info.DeviceID
                            Dim AreaID As Integer = dv.Info.AreaID
                            Dim Info As String
                            If LG_GR Then
                                Info = "Geräte-ID: "
                            Else
                                Info = "DEVICE-ID: "
                            End If

                            If DeviceID < &HFFFFFF Then
                                msgText = msgText & vbCrLf & Info & Hex(DeviceID) & vbCrLf
                            Else
                                msgText = msgText & vbCrLf & Info & "-" & vbCrLf
                            End If


                            If LG_GR Then
                                Info = "Bereich-ID: "
                            Else
                                Info = "AREA-ID: "
                            End If

                            If AreaID < &HFFFF Then
                                msgText = msgText & Info & Hex(AreaID) & vbCrLf

                            Else
                                msgText = msgText & Info & "-" & vbCrLf
                            End If

                        End If


                    Case 38, 40, 41, 64, 65, 71, 72, 73, 75, 77, 79

                        Select Case dv.DeviceType
                            Case 64
                                msgText = msgText & Translation.Translate("txt_Prot_Basic")
                            Case 65
                                msgText = msgText & Translation.Translate("txt_Prot_BPlus")
                            Case 71
                                msgText = msgText & "ELS Pro"

                            Case 72
                                msgText = msgText & "ELS Pro 48"

                            Case 38
                                msgText = msgText & "ELS ACM 26"

                            Case 73
                                msgText = msgText & Translation.Translate("txt_Protector") & " - " & Translation.Translate("txt_Standard")

                            Case 75
                                msgText = msgText & Translation.Translate("txt_Prot_online") & " - " & Translation.Translate("txt_Radio_RF")

                            Case 77
                                msgText = msgText & Translation.Translate("txt_Prot_BS") & " - " & Translation.Translate("txt_BothSided")

                            Case 79
                                msgText = msgText & Translation.Translate("txt_Prot_BS_online") & " - " & Translation.Translate("txt_BothSided_RF")

                            Case 40
                                msgText = msgText & "ELS Guard 28"

                            Case 41
                                msgText = msgText & "ELS LoQ 29"

                        End Select

                        msgText = msgText & vbCrLf
                        ' The database mode shown here comes from DB_GetDbMode in the DLL, not
                        ' from the stored record.
                        Select Case DLL_DECLARES.DB_GetDbMode()
                            Case 0
                                msgText = msgText & Translation.Translate("txt_DBMODE") & ": " & Translation.Translate("txt_DBConv") & vbCrLf
                            Case 1
                                msgText = msgText & Translation.Translate("txt_DBMODE") & ": " & Translation.Translate("txt_DBIndexed") & vbCrLf
                            Case 2
                                msgText = msgText & Translation.Translate("txt_DBMODE") & ": " & Translation.Translate("txt_DBIntelligent") & vbCrLf
                            Case Else
                                msgText = msgText & Translation.Translate("txt_DBMODE") & ": " & "-" & vbCrLf
                        End Select

                        ' The stored battery level uses the codes from Protector_GetBattLevel: 1
                        ' to 4 are percentage bands and 5 to 7 numbered warnings. Anything else,
                        ' including 0, shows -.
                        Select Case dv.Info.BatteryLevel
                            Case 1
                                msgText = msgText & Translation.Translate("txtBattery") & ": " & "> 75%" & vbCrLf
                            Case 2
                                msgText = msgText & Translation.Translate("txtBattery") & ": " & "> 50%" & vbCrLf
                            Case 3
                                msgText = msgText & Translation.Translate("txtBattery") & ": " & "> 25%" & vbCrLf
                            Case 4
                                msgText = msgText & Translation.Translate("txtBattery") & ": " & "< 25%" & vbCrLf
                            Case 5
                                msgText = msgText & Translation.Translate("txtBatteryWarning") & " " & "1!" & vbCrLf
                            Case 6
                                msgText = msgText & Translation.Translate("txtBatteryWarning") & " " & "2!" & vbCrLf
                            Case 7
                                msgText = msgText & Translation.Translate("txtBatteryWarning") & " " & "3!" & vbCrLf
                            Case Else
                                msgText = msgText & Translation.Translate("txtBattery") & ": " & "-" & vbCrLf
                        End Select

                        ' These details are shown only in debug mode, with the same rule for unset
                        ' values: object and device IDs of &HFFFFFF or more, area IDs of &HFFFF or
                        ' more and a password of &HFFFFFFFF (-1 as Integer) show -.
                        If ELS_MOBILE.ELS4PDA_DEBUG Then
                            Dim MemUID As Integer = dv.Info.ObjectID
                            Dim Info As String
                            If LG_GR Then

                                Info = "Objekt-ID: "
                            Else

                                Info = "OBJECT-ID: "
                            End If

                            If MemUID < &HFFFFFF Then
                                msgText = msgText & Info & Hex(MemUID) & vbCrLf

                            Else
                                msgText = msgText & Info & "-" & vbCrLf
                            End If

                            Dim DeviceID As Integer = dv.Info.DeviceID
                            Dim AreaID As Integer = dv.Info.AreaID
                            Dim Password As Integer = dv.Info.ObjectPassword

                            If LG_GR Then

                                Info = "Geräte-ID: "
                            Else

                                Info = "DEVICE-ID: "
                            End If

                            If DeviceID < &HFFFFFF Then
                                msgText = msgText & Info & Hex(DeviceID) & vbCrLf

                            Else
                                msgText = msgText & Info & "-" & vbCrLf
                            End If


                            If LG_GR Then
                                Info = "Bereich-ID: "
                            Else
                                Info = "AREA-ID: "
                            End If


                            If AreaID < &HFFFF Then
                                msgText = msgText & Info & Hex(AreaID) & vbCrLf

                            Else
                                msgText = msgText & Info & "-" & vbCrLf
                            End If

                            If LG_GR Then
                                Info = "Objekt-PWD: "
                            Else
                                Info = "Object-PWD: "
                            End If

                            If Not Password = &HFFFFFFFFI Then
                                msgText = msgText & Info & Hex(Password) & vbCrLf

                            Else
                                msgText = msgText & Info & "-" & vbCrLf
                            End If
                        End If
                End Select

                Call MsgBox1(msgText, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "")

            ' Edit opens editDevicesF modally for the record's ID. The list is rebuilt only when
            ' the dialog returns OK, and the rebuild keeps the current selection by Name.
            Case 4
                If dv Is Nothing Then Exit Sub

                Me.MousePointer = 11
                editDevicesF.LoadForm()
                editDevicesF.set_devID2edit(CInt2Byte(dv.ID))
                Me.MousePointer = 0
                Dim dlgRes As System.Windows.Forms.DialogResult = editDevicesF.ShowDialog
                Call Pause(50)

                If dlgRes <> System.Windows.Forms.DialogResult.OK Then Exit Sub

                Me.show_Devices()

            Case 5
                If dv Is Nothing OrElse MsgBox1(hex0(dv.DeviceType, 2) & "." & hex0(dv.SerialNumber, 8) & vbCrLf & vbCrLf & Translation.Translate("txtDelDevice"), MsgBoxStyle.YesNo, Translation.Translate("subDelete")) <> MsgBoxResult.Yes Then Exit Sub
                Connectors.DeviceDBConnector.Delete(dv)
                Me.show_Devices()
                ELS_MOBILE.ReloadToDoList = True

            Case 6
                If dv IsNot Nothing Then
                    ToDoElementDBConnector.Save(New Objects.ToDoElement(dv, ToDoElementState.PCWROTEDATA))
                End If
                ELS_MOBILE.ReloadToDoList = True

            Case 7
                If dv IsNot Nothing Then
                    ToDoElementDBConnector.Delete(dv, ToDoElementState.PCWROTEDATA)
                End If
                ELS_MOBILE.ReloadToDoList = True

            ' Decoupling needs Yes in frm_DeviceDeauthentisate, then a broadcast exchange and a
            ' factory reset of the device. The record is deleted and the list rebuilt only after
            ' the reset succeeds. A failed reset clears domcom5e.USB_Object and leaves the record
            ' in place.
            Case 8
                If dv IsNot Nothing Then
                    Dim AuthorisationFrm As New frm_DeviceDeauthentisate
                    AuthorisationFrm.SetDevice(dv)
                    If AuthorisationFrm.ShowDialog = System.Windows.Forms.DialogResult.Yes Then

                        Dim Res As String = ""
                        Dim msg As String

                        If Not STKCOM_4.Handle_DeviceBroadcast4(hex0(dv.DeviceType, 2), hex0(dv.SerialNumber, 8), "", True) Then
                            Exit Sub
                        End If

                        If MifareProtocol.ResetToFactoryDefaults(hex0(dv.DeviceType, 2), hex0(dv.SerialNumber, 8), "", Res) = False Then
                            domcom.domcom5e.USB_Object = Nothing
                            Exit Sub
                        End If

                        Connectors.DeviceDBConnector.Delete(dv)
                        msg = Translation.Translate("Authentisierung erfolgreich zurückgesetzt.") & vbCrLf
                        msg = msg & Translation.Translate("Gerät wurde in den auslieferungszustand versetzt und") & vbCrLf
                        msg = msg & Translation.Translate("aus der Software gelöscht.") & vbCrLf
                        MsgBox1(msg, MsgBoxStyle.Exclamation, "")
                        Me.show_Devices()
                        ELS_MOBILE.ReloadToDoList = True
                    End If
                End If
                Me.MousePointer = 0

            ' Events1F is loaded, flagged for update, filled with the device's event files and
            ' then shown modally, with the app-starting cursor covering the loading.
            Case 9
                If dv IsNot Nothing Then

                    Me.MousePointer = 13
                    Events1F.LoadForm()

                    Events1F.Tag = "evt"
                    Events1F.SET_EVT_NeedsUpdate(True)
                    Events1F.LoadEventFiles(dv.DeviceType, dv.SerialNumber)
                    Events1F.Show_Evt(dv.DeviceType, dv.SerialNumber, dv.Description)
                    Me.MousePointer = 0
                    Events1F.ShowDialog()
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Reads a device that btnAddDevice_Click found over the open IR link. A new device gets a
    ''' record holding its EEPROM or DB mode, reader count and, for type 21, module codes; a known
    ''' device has these refreshed. After a Yes, authorisations are pulled from the DLL in blocks
    ''' and stored as transponder and lock plan records, and then the user may edit the record. Each
    ''' error path shows a message and rebuilds the list.
    ''' </summary>
    Private Function GO_FOR_ELSP_AND_AM() As Boolean

        Dim EEPROMtyp As Byte
        Dim msgAnswer As Integer

        ' Buffer of six zero characters that AM_getReader fills; the first five characters of each
        ' reply are kept as one reader entry.
        Dim tmpTXPData As String = New String(DLL_DECLARES.dllChr(0), 5 + 1)
        Dim CurrentLocksReaders As String = ""

        Dim curLock As Objects.Device
        Dim cs As Short

        Dim weekplan As Byte
        Dim specialfunc As Byte
        Dim lpFunction As Byte
        Dim SPSByte2 As Byte
        Dim SPSByte3 As Byte

        Dim md As Byte

        Dim LpIdx As Integer

        Dim NewDatasets As Boolean

        Dim SNr_TypeB As Byte
        Dim CardNrI As Integer
        Dim TranspMode As Byte
        Dim curTransp As Objects.Transponder
        Dim FromY As Byte
        Dim FromD As Byte
        Dim FromM As Byte
        Dim FromH As Byte
        Dim FromMin As Byte

        Dim ToY As Byte
        Dim ToD As Byte
        Dim ToM As Byte
        Dim ToH As Byte
        Dim ToMin As Byte

        Dim ioConfig_InputCount, ioConfig_P1Modul, ioConfig_P2Modul, ioConfig_P3Modul, ioConfig_P4Modul As Byte

        Dim SNrLoadCnt As Byte

        GO_FOR_ELSP_AND_AM = False 'default return value
        Me.MousePointer = 11

        NewDatasets = False

        'read lock's data...
        curLock = Connectors.DeviceDBConnector.Find(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER)

        ' Not found means a new device. Its record is created first, and Nothing from Create means
        ' the database is full.
        If curLock Is Nothing Then
            'new lock
            'create new device entry...
            curLock = Objects.Device.Create(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER, "", Nothing)
            If curLock Is Nothing Then
                Me.MousePointer = 0
                Call MsgBox1(Translation.Translate("txtFull"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                Me.show_Devices()
                Exit Function
            End If

            ' Type 54 skips the EEPROM query, so EEPROMtyp stays 0 for the configuration call. For
            ' other types, 0 from the DLL stops the add.
            If CURRENT_DEVICE_TYPE <> 54 Then
                EEPROMtyp = DLL_DECLARES.ELS_P_PDAgetEEPROMtype()
                If EEPROMtyp = 0 Then
                    Call MsgBox1(Translation.Translate("txtEEPROM"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                    Me.show_Devices()
                    Exit Function
                End If
            End If


            'get IO-configuration
            If Not DLL_DECLARES.ELS_P_PDAgetConfiguration(EEPROMtyp, ioConfig_InputCount, ioConfig_P1Modul, ioConfig_P2Modul, ioConfig_P3Modul, ioConfig_P4Modul) = 1 Then


                ' When the IO configuration cannot be read, defaults of one input and no modules
                ' are used, and only a log line records the failure.
                Dim logText As String = "REA: could not read IO configuration (firmware conflict?)"
                Call PDA_log(logText)
                ioConfig_InputCount = 1
                ioConfig_P1Modul = 0
                ioConfig_P2Modul = 0
                ioConfig_P3Modul = 0
                ioConfig_P4Modul = 0
            End If

            ' Non-21 types list up to three readers. Result 2 ends the list, 1 adds the reply and
            ' counts it, and anything else aborts with a connection error. Type 21 stores the IO
            ' configuration instead.
            If CURRENT_DEVICE_TYPE <> 21 Then
                Dim I As Byte
                For I = 1 To 3
                    Select Case DLL_DECLARES.AM_getReader(I, tmpTXPData)
                        Case 2
                            'end of reader list...
                            Exit For

                        Case 1
                            'another reader...
                            CurrentLocksReaders = CurrentLocksReaders & Mid(tmpTXPData, 1, 5)
                            SNrLoadCnt = CByte(SNrLoadCnt + 1)

                        Case Else
                            'Error...
                            Call MsgBox1(Translation.Translate("txtBadConnection"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                            Me.show_Devices()
                            Exit Function

                    End Select

                Next I

                ' For a new device of type 54, neither value is stored here.
                If CURRENT_DEVICE_TYPE <> 54 Then
                    curLock.Info.DBMode = EEPROMtyp '
                    curLock.Info.ReaderCount = SNrLoadCnt '
                End If
            Else
                curLock.Info.EEPROMType = EEPROMtyp '
                curLock.Info.ReaderCount = ioConfig_InputCount
                curLock.Info.Modul1 = ioConfig_P1Modul 'read modul information for ELSp and AM
                curLock.Info.Modul2 = ioConfig_P2Modul '
                curLock.Info.Modul3 = ioConfig_P3Modul '
                curLock.Info.Modul4 = ioConfig_P4Modul '
            End If

            ' New records are described by the type.serial key plus the translated txtNew text,
            ' padded with 40 NUL characters; show_Devices shows only the first 40 characters.
            curLock.Description = hex0(CURRENT_DEVICE_TYPE, 2) & "." & hex0(CURRENT_DEVICE_NUMBER, 8) & Translation.Translate("txtNew") & New String(DLL_DECLARES.dllChr(&H0), 40)
            curLock.DeviceType = CURRENT_DEVICE_TYPE
            curLock.SerialNumber = CURRENT_DEVICE_NUMBER
            Connectors.DeviceDBConnector.Save(curLock)
            NewDatasets = True

            'NOTIFY USER
            PlaySoundFile(ELS_MOBILE.WorkingDir & "notify.wav", False, True)
            ' The answer decides whether authorisations are read, and is compared with vbYes
            ' below.
            msgAnswer = CInt(MsgBox1(Translation.Translate("txtShallReadInTransponders"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, ""))
        Else
            ' Known device: the same EEPROM, configuration and reader reads are repeated to
            ' refresh the stored values.
            If CURRENT_DEVICE_TYPE <> 54 Then
                EEPROMtyp = DLL_DECLARES.ELS_P_PDAgetEEPROMtype()
                If EEPROMtyp = 0 Then
                    Call MsgBox1(Translation.Translate("txtEEPROM"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                    Me.show_Devices()
                    Exit Function
                End If
            End If

            'get IO-configuration
            If Not DLL_DECLARES.ELS_P_PDAgetConfiguration(EEPROMtyp, ioConfig_InputCount, ioConfig_P1Modul, ioConfig_P2Modul, ioConfig_P3Modul, ioConfig_P4Modul) = 1 Then


                Dim logText As String = "REA: could not read IO configuration (firmware conflict?)"
                Call PDA_log(logText)
                ioConfig_InputCount = 1
                ioConfig_P1Modul = 0
                ioConfig_P2Modul = 0
                ioConfig_P3Modul = 0
                ioConfig_P4Modul = 0
            End If

            If CURRENT_DEVICE_TYPE <> 21 Then
                Dim I As Byte
                For I = 1 To 3
                    Select Case DLL_DECLARES.AM_getReader(I, tmpTXPData)
                        Case 2
                            'end of reader list...
                            Exit For
                        Case 1
                            'another reader...
                            CurrentLocksReaders = CurrentLocksReaders & Mid(tmpTXPData, 1, 5)
                            SNrLoadCnt = CByte(SNrLoadCnt + 1)
                        Case Else
                            'Error...
                            Call MsgBox1(Translation.Translate("txtBadConnection"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                            Me.show_Devices()
                            Exit Function
                    End Select
                Next I

                ' Type 54 stores device and area IDs from AM3_getIDs instead, and 0 from that call
                ' aborts with a connection error.
                If CURRENT_DEVICE_TYPE = 54 Then
                    Dim DevID As Integer
                    Dim AreaID As Integer
                    If DLL_DECLARES.AM3_getIDs(DevID, AreaID) = 0 Then

                        Call MsgBox1(Translation.Translate("txtBadConnection"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                        Me.show_Devices()
                        Exit Function
                    End If

                    curLock.Info.DeviceID = DevID
                    curLock.Info.AreaID = AreaID

                Else
                    curLock.Info.EEPROMType = EEPROMtyp '
                    curLock.Info.ReaderCount = SNrLoadCnt '
                End If
            Else
                curLock.Info.EEPROMType = EEPROMtyp '
                curLock.Info.ReaderCount = ioConfig_InputCount
                curLock.Info.Modul1 = ioConfig_P1Modul 'read modul information for ELSp and AM
                curLock.Info.Modul2 = ioConfig_P2Modul '
                curLock.Info.Modul3 = ioConfig_P3Modul '
                curLock.Info.Modul4 = ioConfig_P4Modul '
            End If
            Connectors.DeviceDBConnector.Save(curLock)
            ' The known device is centred in the list before the question is asked.
            LvSelectDevice(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER)
            'NOTIFY USER
            msgAnswer = CInt(MsgBox1(Translation.Translate("txtShallReadInTranspondersOld"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, ""))
        End If

        If msgAnswer = vbYes Then

            'delete old lockplan entrys...
            If Not NewDatasets Then
                Connectors.LockPlanDBConnector.DeleteDeviceLockPlanEntrys(curLock.ID)
            End If

            ' Block loop: each call passes the running block number cs, which is then incremented.
            ' The result md is the number of entries to pop: 0 ends the loop, 1 to 5 pops that
            ' many, and above 5 aborts. The error message shows the incremented number, so a bad
            ' first block reports 1.
            cs = 0
            md = 1
            Do While Not md = 0
                md = DLL_DECLARES.ELS_P_PDAgetAuthorisations(cs)
                cs = CShort(cs + 1)
                Select Case md
                    Case Is > 5
                        Call MsgBox1(Translation.Translate("txtReaAuthErr") & " " & cs & "!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                        Me.show_Devices()
                        Exit Function
                    Case Is > 0
                        Dim I As Integer
                        For I = 1 To md
                            DLL_DECLARES.ELS_P_PDApopAuthorisation(SNr_TypeB,
                                                               CardNrI,
                                                               TranspMode,
                                                               FromD,
                                                               FromM,
                                                               FromY,
                                                               FromH,
                                                               FromMin,
                                                               ToD,
                                                               ToM,
                                                               ToY,
                                                               ToH,
                                                               ToMin,
                                                               weekplan,
                                                               specialfunc,
                                                               lpFunction,
                                                               SPSByte2,
                                                               SPSByte3)


                            ' Existing transponders are reused unchanged; only new ones are filled
                            ' from the popped data.
                            curTransp = TransponderDBConnector.Find(SNr_TypeB, CardNrI)
                            If curTransp Is Nothing Then
                                curTransp = TransponderDBConnector.Create(CType(SNr_TypeB, Enums.TransponderType), CardNrI)
                                If curTransp Is Nothing Then

                                    Call MsgBox1(Translation.Translate("txtFull"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                                    Me.show_Devices()
                                    Exit Function
                                End If

                                curTransp.Surname = hex0(SNr_TypeB, 2) & "." & hex0(CardNrI, 8)
                                curTransp.FirstName = String.Format("<{0}>", Translation.Translate("NEU"))

                                ' Years arrive as offsets from 2000, so FromY 24 gives 2024;
                                ' seconds are always 0.
                                curTransp.ValidFrom = New Date(FromY + 2000, FromM, FromD, FromH, FromMin, 0)
                                curTransp.ValidTo = New Date(ToY + 2000, ToM, ToD, ToH, ToMin, 0)

                                ' For HITAG1, the special function byte is the validation mode and
                                ' the access mode is fixed to Access. For other types the byte is
                                ' the access mode and validation is None.
                                If curTransp.TransponderType = Enums.TransponderType.HITAG1 Then
                                    curTransp.HITAG1ValidationMode = CType(specialfunc, Enums.HITAG1ValidationMode)
                                    curTransp.TransponderAccessMode = Enums.TransponderAccessMode.Access
                                Else
                                    curTransp.TransponderAccessMode = CType(specialfunc, Enums.TransponderAccessMode)
                                    curTransp.HITAG1ValidationMode = Enums.HITAG1ValidationMode.None
                                End If

                                curTransp.TransponderEncryptionMode = CType(TranspMode, Enums.TransponderEncryptionMode)
                                TransponderDBConnector.Save(curTransp)
                            End If

                            ' Each popped entry adds a lock plan row, whether or not the
                            ' transponder already existed, and LpIdx counts the rows for the
                            ' summary.
                            Connectors.LockPlanDBConnector.Save(New Objects.LockPlan(curLock.ID, curTransp.ID, weekplan, lpFunction, SPSByte2, SPSByte3))
                            LpIdx = LpIdx + 1
                        Next I
                End Select
            Loop

            Call MsgBox1(Translation.Translate("obgOK") & vbCrLf & Translation.Translate("txtDevice") & ": " & hex0(CURRENT_DEVICE_TYPE, 2) & "." & hex0(CURRENT_DEVICE_NUMBER, 8) & vbCrLf & CShort(LpIdx) & " " & Translation.Translate("txtTransponders"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "")
        End If

        ' Both answers rebuild the list with this record's ID, which show_Devices matches against
        ' slot numbers.
        If MsgBox1(Translation.Translate("txtShallNewDeviceBeEdited"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "[?]") = MsgBoxResult.Yes Then

            Me.MousePointer = 11
            editDevicesF.LoadForm()
            editDevicesF.set_devID2edit(CInt2Byte(curLock.ID))
            Me.MousePointer = 0
            editDevicesF.ShowDialog()
            Call Pause(50)
            Me.show_Devices(curLock.ID)

        Else
            Me.show_Devices(curLock.ID)

        End If

    End Function

    ''' <summary>
    ''' Reads types 33 and 34 after btnAddDevice_Click has found the device. Parameters, DB mode and
    ''' firmware are read first, and any call returning 0 aborts with a no-response message. The
    ''' values go onto a new or known record, with the battery code and the firmware in the extended
    ''' data. The link is then closed, and after a Yes the device is sought again and its
    ''' authorisations are read into transponder and lock plan records.
    ''' </summary>
    Private Sub GO_FOR_GUARDIAN()
        Me.MousePointer = 11

        Dim curLock As Objects.Device
        Dim msgAnswer As Integer

        Dim cs As Short

        Dim weekplan As Byte
        Dim specialfunc As Byte
        Dim lpFunction As Byte
        Dim SPSByte2 As Byte
        Dim SPSByte3 As Byte

        Dim sn As Integer
        Dim md As Byte

        Dim LpIdx As Integer

        Dim NewDatasets As Boolean

        Dim SNr_TypeB As Byte
        Dim CardNrI As Integer
        Dim TranspMode As Byte
        Dim curTransp As Objects.Transponder
        Dim FromY As Byte
        Dim FromD As Byte
        Dim FromM As Byte
        Dim FromH As Byte
        Dim FromMin As Byte

        Dim ToY As Byte
        Dim ToD As Byte
        Dim ToM As Byte
        Dim ToH As Byte
        Dim ToMin As Byte

        Dim currDeviceID As Byte

        NewDatasets = False

        Dim CouplingTime As Byte
        Dim FreeDoorTZ As Byte
        Dim SpecialFunctions As Byte
        Dim OverrideTZ0 As Byte
        Dim OverrideTZ1 As Byte
        Dim LowPowerMode As Byte
        Dim OfficeTZ As Byte

        ' All three reads must succeed before the database is touched.
        If DLL_DECLARES.PROTECTOR_getParameters(CouplingTime, FreeDoorTZ, SpecialFunctions, OverrideTZ0, OverrideTZ1, LowPowerMode, OfficeTZ) = 0 Then
            Me.MousePointer = 0
            MsgBox1(Translation.Translate("obgNoResponse"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
            Me.show_Devices()
            Exit Sub
        End If

        Dim DBMode As Byte
        If DLL_DECLARES.PROTECTOR_getDBMode(DBMode) = 0 Then
            Me.MousePointer = 0
            MsgBox1(Translation.Translate("obgNoResponse"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
            Me.show_Devices()
            Exit Sub
        End If

        Dim DeviceHw, DeviceSw, DeviceName, DeviceFirmware As Byte
        If DLL_DECLARES.PROTECTOR_getDeviceFirmware(DeviceHw, DeviceSw, DeviceName, DeviceFirmware) = 0 Then
            Me.MousePointer = 0
            MsgBox1(Translation.Translate("obgNoResponse"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
            Me.show_Devices()
            Exit Sub
        End If

        curLock = Connectors.DeviceDBConnector.Find(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER)

        If curLock Is Nothing Then
            'new lock
            'create new device entry...
            curLock = Objects.Device.Create(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER, "", Nothing)
            If curLock Is Nothing Then
                Me.MousePointer = 0
                Call MsgBox1(Translation.Translate("txtFull"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                Me.show_Devices()
                Exit Sub
            End If
            ' New records get the same type.serial plus txtNew description as in
            ' GO_FOR_ELSP_AND_AM.
            curLock.Description = hex0(CURRENT_DEVICE_TYPE, 2) & "." & hex0(CURRENT_DEVICE_NUMBER, 8) & Translation.Translate("txtNew") & New String(DLL_DECLARES.dllChr(&H0), 40)

            curLock.Info.DBMode = DBMode
            curLock.Info.CouplingTime = CouplingTime
            curLock.Info.FreeDoorTZ = FreeDoorTZ
            curLock.Info.SpecialFunction = SpecialFunctions
            curLock.Info.OverrideTZ0 = OverrideTZ0
            curLock.Info.OverrideTZ1 = OverrideTZ1
            curLock.Info.LowPowerMode = LowPowerMode
            curLock.Info.BatteryLevel = Protector_GetBattLevel()


            Connectors.DeviceDBConnector.Save(curLock)

            Dim ExData As Objects.DeviceExtendedData = Connectors.DeviceExtendedDataDBConnector.Load(curLock)
            ExData.FirmwareVersion = DeviceFirmware
            ' The office time zone is kept only for special functions 3 and 4, and any other value
            ' stores 0. This routine applies the rule only to new records.
            If SpecialFunctions = 3 OrElse SpecialFunctions = 4 Then
                ExData.TimeZoneOfficeFeature = OfficeTZ
            Else
                ExData.TimeZoneOfficeFeature = 0
            End If
            Connectors.DeviceExtendedDataDBConnector.Save(ExData, curLock.DeviceType)

            NewDatasets = True

            'NOTIFY USER
            PlaySoundFile(ELS_MOBILE.WorkingDir & "notify.wav", False, True)
            ' Disconnect is tried up to three times, stopping as soon as a call returns 1.
            If Not DLL_DECLARES.PROTECTOR_disconnect() = 1 Then
                If Not DLL_DECLARES.PROTECTOR_disconnect() = 1 Then
                    DLL_DECLARES.PROTECTOR_disconnect()
                End If
            End If
            msgAnswer = MsgBox1(Translation.Translate("txtShallReadInTransponders"), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "[?]")

        Else
            curLock.Info.DBMode = DBMode
            curLock.Info.CouplingTime = CouplingTime
            curLock.Info.FreeDoorTZ = FreeDoorTZ
            curLock.Info.SpecialFunction = SpecialFunctions
            curLock.Info.OverrideTZ0 = OverrideTZ0
            curLock.Info.OverrideTZ1 = OverrideTZ1
            curLock.Info.LowPowerMode = LowPowerMode
            curLock.Info.BatteryLevel = Protector_GetBattLevel()

            Connectors.DeviceDBConnector.Save(curLock)

            Dim ExData As Objects.DeviceExtendedData = Connectors.DeviceExtendedDataDBConnector.Load(curLock)
            ExData.FirmwareVersion = DeviceFirmware
            Connectors.DeviceExtendedDataDBConnector.Save(ExData, curLock.DeviceType)

            If Not DLL_DECLARES.PROTECTOR_disconnect() = 1 Then
                If Not DLL_DECLARES.PROTECTOR_disconnect() = 1 Then
                    DLL_DECLARES.PROTECTOR_disconnect()
                End If
            End If
            LvSelectDevice(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER)
            'NOTIFY USER
            msgAnswer = MsgBox1(Translation.Translate("txtShallReadInTranspondersOld"), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "[?]")

        End If

        If msgAnswer = vbYes Then

            'delete old lockplan entrys...
            If Not NewDatasets Then
                Connectors.LockPlanDBConnector.DeleteDeviceLockPlanEntrys(curLock.ID)
            End If

            ' The device is looked up again into currDeviceID and sn after the earlier disconnect.
            ' statusF.PowerOff runs whether or not it is found.
            If Not COMMUNICATIONS.seek_Device(currDeviceID, sn, True) Then
                'ERROR
                statusF.PowerOff()
                Me.MousePointer = 0
                Call MsgBox1(Translation.Translate("obgNoResponse"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
                Me.show_Devices()
                Exit Sub
            End If
            statusF.PowerOff()

            Me.MousePointer = 11
            Me.Refresh()
            DoEvents()

            'READ FROM DEVICE (AGAIN?)
            If Not CURRENT_DEVICE_TYPE = currDeviceID Or Not CURRENT_DEVICE_NUMBER = sn Then
                Call MsgBox1(Translation.Translate("obgNoResponse"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
                Me.MousePointer = 0
                Me.show_Devices()
                Exit Sub
            End If

            cs = 0
            md = 1
            ' Same block protocol as in GO_FOR_ELSP_AND_AM, except that blocks are requested with
            ' PROTECTOR_getAuthorisations; entries are still popped with
            ' ELS_P_PDApopAuthorisation.
            Do While Not md = 0
                md = DLL_DECLARES.PROTECTOR_getAuthorisations(cs)
                cs = CShort(cs + 1)
                Select Case md
                    Case Is > 5
                        Call MsgBox1(Translation.Translate("txtReaAuthErr") & " " & cs & "!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                        Me.show_Devices()
                        Exit Sub
                    Case Is > 0
                        Dim I As Integer
                        For I = 1 To md
                            DLL_DECLARES.ELS_P_PDApopAuthorisation(SNr_TypeB,
                                                               CardNrI,
                                                               TranspMode,
                                                               FromD,
                                                               FromM,
                                                               FromY,
                                                               FromH,
                                                               FromMin,
                                                               ToD,
                                                               ToM,
                                                               ToY,
                                                               ToH,
                                                               ToMin,
                                                               weekplan,
                                                               specialfunc,
                                                               lpFunction,
                                                               SPSByte2,
                                                               SPSByte3)

                            curTransp = TransponderDBConnector.Find(SNr_TypeB, CardNrI)
                            If curTransp Is Nothing Then
                                curTransp = TransponderDBConnector.Create(CType(SNr_TypeB, Enums.TransponderType), CardNrI)
                                If curTransp Is Nothing Then

                                    Call MsgBox1(Translation.Translate("txtFull"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                                    Me.show_Devices()
                                    Exit Sub
                                End If

                                curTransp.Surname = hex0(SNr_TypeB, 2) & "." & hex0(CardNrI, 8)
                                curTransp.FirstName = String.Format("<{0}>", Translation.Translate("NEU"))

                                curTransp.ValidFrom = New Date(FromY + 2000, FromM, FromD, FromH, FromMin, 0)
                                curTransp.ValidTo = New Date(ToY + 2000, ToM, ToD, ToH, ToMin, 0)

                                If curTransp.TransponderType = Enums.TransponderType.HITAG1 Then
                                    curTransp.HITAG1ValidationMode = CType(specialfunc, Enums.HITAG1ValidationMode)
                                    curTransp.TransponderAccessMode = Enums.TransponderAccessMode.Access
                                Else
                                    curTransp.TransponderAccessMode = CType(specialfunc, Enums.TransponderAccessMode)
                                    curTransp.HITAG1ValidationMode = Enums.HITAG1ValidationMode.None
                                End If

                                curTransp.TransponderEncryptionMode = CType(TranspMode, Enums.TransponderEncryptionMode)

                                TransponderDBConnector.Save(curTransp)
                            End If

                            Connectors.LockPlanDBConnector.Save(New Objects.LockPlan(curLock.ID, curTransp.ID, weekplan, lpFunction, SPSByte2, SPSByte3))
                            LpIdx = LpIdx + 1
                        Next I
                End Select
            Loop
            ' The link is closed again after the read, with the same three attempts.
            If Not DLL_DECLARES.PROTECTOR_disconnect() = 1 Then
                If Not DLL_DECLARES.PROTECTOR_disconnect() = 1 Then
                    DLL_DECLARES.PROTECTOR_disconnect()
                End If
            End If

            Call MsgBox1(Translation.Translate("obgOK") & vbCrLf & Translation.Translate("txtDevice") & ": " & hex0(CURRENT_DEVICE_TYPE, 2) & "." & hex0(CURRENT_DEVICE_NUMBER, 8) & vbCrLf & CShort(LpIdx) & " " & Translation.Translate("txtTransponders"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "")
        End If

        msgAnswer = MsgBox1(Translation.Translate("txtShallNewDeviceBeEdited"), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "[?]")
        If msgAnswer = vbYes Then

            Me.MousePointer = 11
            editDevicesF.LoadForm()
            editDevicesF.set_devID2edit(CInt2Byte(curLock.ID))
            Me.MousePointer = 0
            editDevicesF.ShowDialog()
            Call Pause(50)
            Me.show_Devices(curLock.ID)
            Exit Sub

        End If
        Me.show_Devices(curLock.ID)

    End Sub

    ''' <summary>
    ''' Reads types 64, 65, 73, 75, 77 and 79 in the same sequence as GO_FOR_GUARDIAN: three
    ''' parameter reads, record update, disconnect, then an optional second seek and authorisation
    ''' read. Unlike GO_FOR_GUARDIAN, it stores only the firmware version in the extended data and
    ''' leaves TimeZoneOfficeFeature as loaded.
    ''' </summary>
    Private Sub GO_FOR_PROTECTOR()
        Me.MousePointer = 11

        Dim curLock As Objects.Device
        Dim msgAnswer As Integer

        Dim cs As Short

        Dim weekplan As Byte
        Dim specialfunc As Byte
        Dim lpFunction As Byte
        Dim SPSByte2 As Byte
        Dim SPSByte3 As Byte

        Dim sn As Integer
        Dim md As Byte

        Dim LpIdx As Integer

        Dim NewDatasets As Boolean

        Dim SNr_TypeB As Byte
        Dim CardNrI As Integer
        Dim TranspMode As Byte
        Dim curTransp As Objects.Transponder
        Dim FromY As Byte
        Dim FromD As Byte
        Dim FromM As Byte
        Dim FromH As Byte
        Dim FromMin As Byte

        Dim ToY As Byte
        Dim ToD As Byte
        Dim ToM As Byte
        Dim ToH As Byte
        Dim ToMin As Byte

        Dim currDeviceID As Byte

        NewDatasets = False

        Dim CouplingTime As Byte
        Dim FreeDoorTZ As Byte
        Dim SpecialFunctions As Byte
        Dim OverrideTZ0 As Byte
        Dim OverrideTZ1 As Byte
        Dim LowPowerMode As Byte
        Dim OfficeTZ As Byte

        ' Any of the three reads returning 0 aborts before the database is touched.
        If DLL_DECLARES.PROTECTOR_getParameters(CouplingTime, FreeDoorTZ, SpecialFunctions, OverrideTZ0, OverrideTZ1, LowPowerMode, OfficeTZ) = 0 Then
            Me.MousePointer = 0
            MsgBox1(Translation.Translate("obgNoResponse"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
            Me.show_Devices()
            Exit Sub
        End If

        Dim DBMode As Byte
        If DLL_DECLARES.PROTECTOR_getDBMode(DBMode) = 0 Then
            Me.MousePointer = 0
            MsgBox1(Translation.Translate("obgNoResponse"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
            Me.show_Devices()
            Exit Sub
        End If

        Dim DeviceHw, DeviceSw, DeviceName, DeviceFirmware As Byte
        If DLL_DECLARES.PROTECTOR_getDeviceFirmware(DeviceHw, DeviceSw, DeviceName, DeviceFirmware) = 0 Then
            Me.MousePointer = 0
            MsgBox1(Translation.Translate("obgNoResponse"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
            Me.show_Devices()
            Exit Sub
        End If

        curLock = Connectors.DeviceDBConnector.Find(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER)

        If curLock Is Nothing Then
            'new lock
            'create new device entry...
            curLock = Objects.Device.Create(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER, "", Nothing)
            If curLock Is Nothing Then
                Me.MousePointer = 0
                Call MsgBox1(Translation.Translate("txtFull"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                Me.show_Devices()
                Exit Sub
            End If
            curLock.Description = hex0(CURRENT_DEVICE_TYPE, 2) & "." & hex0(CURRENT_DEVICE_NUMBER, 8) & Translation.Translate("txtNew") & New String(DLL_DECLARES.dllChr(&H0), 40)

            curLock.Info.DBMode = DBMode
            curLock.Info.CouplingTime = CouplingTime
            curLock.Info.FreeDoorTZ = FreeDoorTZ
            curLock.Info.SpecialFunction = SpecialFunctions
            curLock.Info.OverrideTZ0 = OverrideTZ0
            curLock.Info.OverrideTZ1 = OverrideTZ1
            curLock.Info.LowPowerMode = LowPowerMode
            curLock.Info.BatteryLevel = Protector_GetBattLevel()


            Connectors.DeviceDBConnector.Save(curLock)

            Dim ExData As Objects.DeviceExtendedData = Connectors.DeviceExtendedDataDBConnector.Load(curLock)
            ExData.FirmwareVersion = DeviceFirmware
            Connectors.DeviceExtendedDataDBConnector.Save(ExData, curLock.DeviceType)

            NewDatasets = True

            'NOTIFY USER
            PlaySoundFile(ELS_MOBILE.WorkingDir & "notify.wav", False, True)
            ' Up to three disconnect attempts, stopping at the first that returns 1.
            If Not DLL_DECLARES.PROTECTOR_disconnect() = 1 Then
                If Not DLL_DECLARES.PROTECTOR_disconnect() = 1 Then
                    DLL_DECLARES.PROTECTOR_disconnect()
                End If
            End If
            msgAnswer = MsgBox1(Translation.Translate("txtShallReadInTransponders"), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "[?]")

        Else
            curLock.Info.DBMode = DBMode
            curLock.Info.CouplingTime = CouplingTime
            curLock.Info.FreeDoorTZ = FreeDoorTZ
            curLock.Info.SpecialFunction = SpecialFunctions
            curLock.Info.OverrideTZ0 = OverrideTZ0
            curLock.Info.OverrideTZ1 = OverrideTZ1
            curLock.Info.LowPowerMode = LowPowerMode
            curLock.Info.BatteryLevel = Protector_GetBattLevel()

            Connectors.DeviceDBConnector.Save(curLock)

            Dim ExData As Objects.DeviceExtendedData = Connectors.DeviceExtendedDataDBConnector.Load(curLock)
            ExData.FirmwareVersion = DeviceFirmware
            Connectors.DeviceExtendedDataDBConnector.Save(ExData, curLock.DeviceType)

            If Not DLL_DECLARES.PROTECTOR_disconnect() = 1 Then
                If Not DLL_DECLARES.PROTECTOR_disconnect() = 1 Then
                    DLL_DECLARES.PROTECTOR_disconnect()
                End If
            End If
            LvSelectDevice(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER)
            'NOTIFY USER
            msgAnswer = MsgBox1(Translation.Translate("txtShallReadInTranspondersOld"), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "[?]")

        End If

        If msgAnswer = vbYes Then

            'delete old lockplan entrys...
            If Not NewDatasets Then
                Connectors.LockPlanDBConnector.DeleteDeviceLockPlanEntrys(curLock.ID)
            End If

            ' Re-seek and identity check as in GO_FOR_GUARDIAN; a mismatch in type or serial
            ' aborts.
            If Not COMMUNICATIONS.seek_Device(currDeviceID, sn, True) Then
                'ERROR
                statusF.PowerOff()
                Me.MousePointer = 0
                Call MsgBox1(Translation.Translate("obgNoResponse"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
                Me.show_Devices()
                Exit Sub
            End If
            statusF.PowerOff()

            Me.MousePointer = 11
            Me.Refresh()
            DoEvents()

            'READ FROM DEVICE (AGAIN?)
            If Not CURRENT_DEVICE_TYPE = currDeviceID Or Not CURRENT_DEVICE_NUMBER = sn Then
                Call MsgBox1(Translation.Translate("obgNoResponse"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "")
                Me.MousePointer = 0
                Me.show_Devices()
                Exit Sub
            End If

            cs = 0
            md = 1
            ' Blocks are fetched until md is 0. Above 5 aborts, and 1 to 5 entries are popped and
            ' saved one by one.
            Do While Not md = 0
                md = DLL_DECLARES.PROTECTOR_getAuthorisations(cs)
                cs = CShort(cs + 1)
                Select Case md
                    Case Is > 5
                        Call MsgBox1(Translation.Translate("txtReaAuthErr") & " " & cs & "!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                        Me.show_Devices()
                        Exit Sub
                    Case Is > 0
                        Dim I As Integer
                        For I = 1 To md
                            DLL_DECLARES.ELS_P_PDApopAuthorisation(SNr_TypeB,
                                                               CardNrI,
                                                               TranspMode,
                                                               FromD,
                                                               FromM,
                                                               FromY,
                                                               FromH,
                                                               FromMin,
                                                               ToD,
                                                               ToM,
                                                               ToY,
                                                               ToH,
                                                               ToMin,
                                                               weekplan,
                                                               specialfunc,
                                                               lpFunction,
                                                               SPSByte2,
                                                               SPSByte3)

                            curTransp = TransponderDBConnector.Find(SNr_TypeB, CardNrI)
                            If curTransp Is Nothing Then
                                curTransp = TransponderDBConnector.Create(CType(SNr_TypeB, Enums.TransponderType), CardNrI)
                                If curTransp Is Nothing Then

                                    Call MsgBox1(Translation.Translate("txtFull"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                                    Me.show_Devices()
                                    Exit Sub
                                End If

                                curTransp.Surname = hex0(SNr_TypeB, 2) & "." & hex0(CardNrI, 8)
                                curTransp.FirstName = String.Format("<{0}>", Translation.Translate("NEU"))

                                curTransp.ValidFrom = New Date(FromY + 2000, FromM, FromD, FromH, FromMin, 0)
                                curTransp.ValidTo = New Date(ToY + 2000, ToM, ToD, ToH, ToMin, 0)

                                If curTransp.TransponderType = Enums.TransponderType.HITAG1 Then
                                    curTransp.HITAG1ValidationMode = CType(specialfunc, Enums.HITAG1ValidationMode)
                                    curTransp.TransponderAccessMode = Enums.TransponderAccessMode.Access
                                Else
                                    curTransp.TransponderAccessMode = CType(specialfunc, Enums.TransponderAccessMode)
                                    curTransp.HITAG1ValidationMode = Enums.HITAG1ValidationMode.None
                                End If

                                curTransp.TransponderEncryptionMode = CType(TranspMode, Enums.TransponderEncryptionMode)

                                TransponderDBConnector.Save(curTransp)
                            End If

                            Connectors.LockPlanDBConnector.Save(New Objects.LockPlan(curLock.ID, curTransp.ID, weekplan, lpFunction, SPSByte2, SPSByte3))
                            LpIdx = LpIdx + 1
                        Next I
                End Select
            Loop
            If Not DLL_DECLARES.PROTECTOR_disconnect() = 1 Then
                If Not DLL_DECLARES.PROTECTOR_disconnect() = 1 Then
                    DLL_DECLARES.PROTECTOR_disconnect()
                End If
            End If

            Call MsgBox1(Translation.Translate("obgOK") & vbCrLf & Translation.Translate("txtDevice") & ": " & hex0(CURRENT_DEVICE_TYPE, 2) & "." & hex0(CURRENT_DEVICE_NUMBER, 8) & vbCrLf & CShort(LpIdx) & " " & Translation.Translate("txtTransponders"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "")
        End If

        msgAnswer = MsgBox1(Translation.Translate("txtShallNewDeviceBeEdited"), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "[?]")
        If msgAnswer = vbYes Then

            Me.MousePointer = 11
            editDevicesF.LoadForm()
            editDevicesF.set_devID2edit(CInt2Byte(curLock.ID))
            Me.MousePointer = 0
            editDevicesF.ShowDialog()
            Call Pause(50)
            Me.show_Devices(curLock.ID)
            Exit Sub

        End If
        Me.show_Devices(curLock.ID)

    End Sub

    ''' <summary>
    ''' Reads a device reached through btnAddRFDevice_Click, using the ELS or Mifare protocol module
    ''' its type maps to. It first sets the device's time zone and clock, then gathers parameters,
    ''' readers, DB mode, IDs, firmware and battery, and creates or updates the record. After a Yes
    ''' it reads all card authorisations in passes into ELS_MOBILE.transponderList before storing
    ''' them. Each failed command logs through DisplayDebug and jumps to EXIT_PROC.
    ''' </summary>
    Private Sub GO_FOR_ELS_PRO(ByVal DeviceTyp As String, _
                                        ByVal DeviceSNr As String, _
                                        ByVal DeviceDesc As String, _
                                        ByVal DeviceCpuId As String, _
                                        ByVal DevicePublicKey As String)

        Dim msgAnswer As Integer

        Dim LpIdx As Integer

        Dim NewDatasets As Boolean

        Dim msgText As String
        Dim curTransp As Objects.Transponder
        Dim curLock As Objects.Device = Nothing

        Dim Modul1, Modul2, Modul3 As Byte
        Dim Modul_1_SNr As Integer
        Dim Modul_2_SNr As Integer
        Dim Modul_3_SNr As Integer

        Dim NewMifareCardAuthorisations As DatasetAuthorisation()
        Dim Battery As Byte

        Dim RetBytes As Byte()

        Dim DevicePara As String = ""

        Me.MousePointer = 11

        NewDatasets = False
        ' UTC time zone info from FUNCTIONS1 is sent to the device before its clock is set.
        Dim TimeZoneInfo As String = FUNCTIONS1.Get_UTC_TimezoneInfo(False)

        Select Case GetProtocolForDeviceType(DeviceTyp)
            Case CommunicationProtocol.ELS
                If Not ELSProtocol.SET_TZI(DeviceTyp, DeviceSNr, DeviceDesc, TimeZoneInfo) Then
                    DisplayDebug("Command: 68 (SetTimeZoneInfo) failed.!", True)
                    GoTo EXIT_PROC
                End If
            Case CommunicationProtocol.Mifare
                If Not MifareProtocol.SET_TZI(DeviceTyp, DeviceSNr, DeviceDesc, TimeZoneInfo) Then
                    DisplayDebug("Command: 68 (SetTimeZoneInfo) failed.!", True)
                    GoTo EXIT_PROC
                End If
            ' Protocol None stops here; the same guard repeats in each Select below.
            Case CommunicationProtocol.None

                GoTo EXIT_PROC
        End Select


        Select Case GetProtocolForDeviceType(DeviceTyp)
            Case CommunicationProtocol.ELS
                If Not ELSProtocol.SET_DATETIME(DeviceTyp, DeviceSNr, DeviceDesc) Then
                    DisplayDebug("Command: D (SetDateTime) failed.!", True)
                    GoTo EXIT_PROC
                End If
            Case CommunicationProtocol.Mifare
                If Not MifareProtocol.SET_DATETIME(DeviceTyp, DeviceSNr, DeviceDesc) Then
                    DisplayDebug("Command: D (SetDateTime) failed.!", True)
                    GoTo EXIT_PROC
                End If

            Case CommunicationProtocol.None

                GoTo EXIT_PROC
        End Select


        Dim DeviceTZ As String = ""

        Dim Prot_Off As Byte
        Dim Prot_FZ As Byte
        Dim Prot_SF As Byte
        Dim Prot_OZ0 As Byte
        Dim Prot_OZ1 As Byte
        Dim Prot_LPM As Byte
        Dim Prot_OfficeTZ As Byte

        Select Case GetProtocolForDeviceType(DeviceTyp)
            Case CommunicationProtocol.ELS
                DevicePara = ELSProtocol.GET_DEVICEPARA(DeviceTyp, DeviceSNr, DeviceDesc)
                If DevicePara = "" Then
                    DisplayDebug("Command: R8 (GetDevicePara) failed.!", True)
                    GoTo EXIT_PROC
                End If
            Case CommunicationProtocol.Mifare
                DevicePara = MifareProtocol.GET_DEVICEPARA(DeviceTyp, DeviceSNr, DeviceDesc, False)
                If DevicePara = "" Then
                    DisplayDebug("Command: R8 (GetDevicePara) failed.!", True)
                    GoTo EXIT_PROC
                End If
                ' Mifare devices also return weekly schedule data, from which the time zone fields
                ' are parsed.
                DeviceTZ = MifareProtocol.GETSPECIAL_WeeklyShedules(DeviceTyp, DeviceSNr, DeviceDesc)
                If DeviceTZ = "" Then
                    DisplayDebug("Command: B6 (GETSPECIAL_WeeklyShedules) failed.!", True)
                    GoTo EXIT_PROC
                End If
            Case CommunicationProtocol.None

                GoTo EXIT_PROC
        End Select

        ' Every two characters are one hex byte. For ELS, the coupling time is at 1, followed by
        ' the free door zone, special function, override zones 0 and 1, low power mode and office
        ' zone at 3, 5, 7, 9, 11 and 13. For Mifare, the free door zone is at 1, the office zone
        ' at 11 and the override zones at 17 and 19 of the schedule data; special function and low
        ' power mode stay 0.
        Prot_Off = valHexStrB(Mid(DevicePara, 1, 2))
        If GetProtocolForDeviceType(DeviceTyp) = CommunicationProtocol.ELS Then
            Prot_FZ = valHexStrB(Mid(DevicePara, 3, 2))
            Prot_SF = valHexStrB(Mid(DevicePara, 5, 2))
            Prot_OZ0 = valHexStrB(Mid(DevicePara, 7, 2))
            Prot_OZ1 = valHexStrB(Mid(DevicePara, 9, 2))
            Prot_LPM = valHexStrB(Mid(DevicePara, 11, 2))
            Prot_OfficeTZ = valHexStrB(Mid(DevicePara, 13, 2))
        ElseIf GetProtocolForDeviceType(DeviceTyp) = CommunicationProtocol.Mifare Then
            Prot_FZ = valHexStrB(Mid(DeviceTZ, 1, 2))
            Prot_OZ0 = valHexStrB(Mid(DeviceTZ, 17, 2))
            Prot_OZ1 = valHexStrB(Mid(DeviceTZ, 19, 2))
            Prot_OfficeTZ = valHexStrB(Mid(DeviceTZ, 11, 2))

        End If

        ' For Mifare, DevicePara is replaced by the extended reader list. ELS has no such list, so
        ' it is emptied and no reader is taken from the parameter string read above.
        If GetProtocolForDeviceType(DeviceTyp) = CommunicationProtocol.Mifare Then
            DevicePara = MifareProtocol.GET_ExtReader(DeviceTyp, DeviceSNr, DeviceDesc)
            If DevicePara = "" Then
                DisplayDebug("Command: XA (GetExtReader) failed.!", True)
                GoTo EXIT_PROC
            End If
        Else
            DevicePara = ""
        End If


        ' Reader list layout: a two-character count, then ten characters per reader, two for the
        ' type and eight for the serial, so reader 2 uses 13-14 and 15-22. Up to three readers are
        ' taken, and those beyond the count stay 0.
        Dim MAX_ANZ_READER As Byte = valHexStrB(Mid(DevicePara, 1, 2))

        If MAX_ANZ_READER > 0 Then
            Modul1 = valHexStrB(Mid(DevicePara, 3, 2))
            Modul_1_SNr = valHexStrI(Mid(DevicePara, 5, 8))
        End If
        If MAX_ANZ_READER > 1 Then
            Modul2 = valHexStrB(Mid(DevicePara, 13, 2))
            Modul_2_SNr = valHexStrI(Mid(DevicePara, 15, 8))
        End If
        If MAX_ANZ_READER > 2 Then
            Modul3 = valHexStrB(Mid(DevicePara, 23, 2))
            Modul_3_SNr = valHexStrI(Mid(DevicePara, 25, 8))
        End If

        Dim DBMode1 As Byte = 0

        ' Only ELS devices report a DB mode; for Mifare, DBMode1 stays 0.
        Select Case GetProtocolForDeviceType(DeviceTyp)
            Case CommunicationProtocol.ELS
                DevicePara = ELSProtocol.GET_TRSPMODE(DeviceTyp, DeviceSNr, DeviceDesc)
                If DevicePara = "" Then
                    DisplayDebug("Command: T8 (GetTrspMode) failed.!", True)
                    GoTo EXIT_PROC
                End If
                DBMode1 = valHexStrB(DevicePara)

            Case CommunicationProtocol.Mifare
                DisplayDebug("Mifare Command: T8 Ignored!", True)
            Case CommunicationProtocol.None
                GoTo EXIT_PROC

        End Select

        Dim _ELS_L_PRO_MemUID As String
        Dim _ELS_L_PRO_DeviceID As String
        Dim _ELS_L_PRO_AreaID As String

        Dim iddata As String = ""
        _ELS_L_PRO_MemUID = "000000"
        _ELS_L_PRO_DeviceID = "000000"
        _ELS_L_PRO_AreaID = "0000"

        ' ELS ID data is split into object ID (characters 1-6), device ID (7-12) and area ID
        ' (13-16), all hex. Mifare devices keep the zero defaults.
        Select Case GetProtocolForDeviceType(DeviceTyp)
            Case CommunicationProtocol.ELS
                iddata = ELSProtocol.GET_IDDATA(DeviceTyp, DeviceSNr, DeviceDesc)
                If iddata = "" Then
                    DisplayDebug("Command: V8 (GetIdData) failed.!", True)
                    GoTo EXIT_PROC
                End If
                _ELS_L_PRO_MemUID = Mid(iddata, 1, 6)
                _ELS_L_PRO_DeviceID = Mid(iddata, 7, 6)
                _ELS_L_PRO_AreaID = Mid(iddata, 13, 4)
                Dim ELS_L_PRO_LockUID As String = Mid(iddata, 17, 8)
            Case CommunicationProtocol.Mifare
                DisplayDebug("Command: V8 Ignored!", True)
            Case CommunicationProtocol.None
                GoTo EXIT_PROC

        End Select

        Select Case GetProtocolForDeviceType(DeviceTyp)
            Case CommunicationProtocol.ELS
                DevicePara = ELSProtocol.GET_VERSION(DeviceTyp, DeviceSNr, DeviceDesc)
                If DevicePara = "" Then
                    DisplayDebug("Command: Q (GetVersion) failed.!", True)
                    GoTo EXIT_PROC
                End If
            Case CommunicationProtocol.Mifare
                DevicePara = MifareProtocol.GET_VERSION(DeviceTyp, DeviceSNr, DeviceDesc)
                If DevicePara = "" Then
                    DisplayDebug("Command: Q (GetVersion) failed.!", True)
                    GoTo EXIT_PROC
                End If
            Case CommunicationProtocol.None
                GoTo EXIT_PROC
        End Select

        ' The firmware byte is built from characters 2 and 4 of the version reply. The two digits
        ' are joined, so 1 and 4 give 14, and passing that through Hex with the &H prefix turns it
        ' into the byte &H14, putting each digit into one hex nibble.
        Dim FirmVer As Integer = valI(Mid(DevicePara, 2, 1) & Mid(DevicePara, 4, 1))
        Dim FirmVersion1 As Byte = CByte(valHexStrI(Hex("&H" & FirmVer)) And &HFF)

        ' Type 26 skips the battery query and keeps 0. Other types must return exactly six bytes,
        ' and index 1 is stored as the battery level.
        If DeviceTyp <> "26" Then
            RetBytes = OnebuttongoF.GetBatteryData(DeviceTyp, DeviceSNr, DeviceDesc, False)
            If RetBytes.Length <> 6 Then
                GoTo EXIT_PROC
            End If
            Battery = RetBytes(1)
        End If

        curLock = Connectors.DeviceDBConnector.Find(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER)

        ' A new Mifare device needs its master card on record. The special transponders are
        ' scanned, and the master card entry's first 8 UID characters must already exist in the
        ' database, or the add stops. ELS types pass Nothing to Create.
        If curLock Is Nothing Then
            'new lock
            'create new device entry...
            Dim _CurrentMasterCard As MasterCard = Nothing

            'get current master card
            Select Case GetProtocolForDeviceType(DeviceTyp)
                Case CommunicationProtocol.None
                    GoTo EXIT_PROC

                Case CommunicationProtocol.Mifare
                    Dim MF_Transponders() As Objects.SpezialTransponder = MifareProtocol.GET_SpezialTransponder(DeviceTyp, DeviceSNr, DeviceDesc, DevicePara)

                    For Each s As Objects.SpezialTransponder In MF_Transponders
                        If s Is Nothing Then
                            Continue For
                        End If
                        If s.SpezialTransponderType = Enums.SpezialTransponderTypeMifare.MasterCard Then
                            _CurrentMasterCard = MasterCard.FindMasterCardAtDB(s.TransponderUID.Substring(0, 8))
                        End If
                    Next
                    If _CurrentMasterCard Is Nothing Then
                        MsgBox1(Translation.Translate("Die in Gerät gespeicherte Masterkarte ist nicht im der Software Hinterlegt. Bitte die Masterkaret erst Einlesen!"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                        GoTo EXIT_PROC
                    End If
            End Select

            curLock = Objects.Device.Create(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER, "", _CurrentMasterCard)
            If curLock Is Nothing Then
                Call MsgBox1(Translation.Translate("txtFull"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                GoTo EXIT_PROC
            End If
            curLock.Description = hex0(CURRENT_DEVICE_TYPE, 2) & "." & hex0(CURRENT_DEVICE_NUMBER, 8) & Translation.Translate("txtNew") & New String(DLL_DECLARES.dllChr(&H0), 40)

            curLock.Info.DBMode = DBMode1

            curLock.Info.ObjectID = valHexStrI(_ELS_L_PRO_MemUID)
            curLock.Info.DeviceID = valHexStrI(_ELS_L_PRO_DeviceID)
            curLock.Info.AreaID = valHexStrI(_ELS_L_PRO_AreaID)

            curLock.Info.CouplingTime = Prot_Off
            curLock.Info.FreeDoorTZ = Prot_FZ
            curLock.Info.SpecialFunction = Prot_SF
            curLock.Info.OverrideTZ0 = Prot_OZ0
            curLock.Info.OverrideTZ1 = Prot_OZ1
            curLock.Info.LowPowerMode = Prot_LPM
            curLock.Info.BatteryLevel = Battery
            curLock.Info.ReaderCount = MAX_ANZ_READER
            curLock.Info.Reader1DeviceType = Modul1
            curLock.Info.Reader1SerialNumber = Modul_1_SNr
            curLock.Info.Reader2DeviceType = Modul2
            curLock.Info.Reader2SerialNumber = Modul_2_SNr
            curLock.Info.Reader3DeviceType = Modul3
            curLock.Info.Reader3SerialNumber = Modul_3_SNr
            Connectors.DeviceDBConnector.Save(curLock)


            ' CPU ID and public key are stored only when a key was captured, which happens on the
            ' unlisted path of btnAddRFDevice_Click.
            If Not DevicePublicKey = "" Then

                Dim devInfo As Objects.DeviceCpuIDKeyInfo = Connectors.DeviceCpuIDKeyInfoDBConnector.Load(curLock)
                devInfo.CpuID = DeviceCpuId
                devInfo.PublicKey = DevicePublicKey
                Connectors.DeviceCpuIDKeyInfoDBConnector.Save(devInfo)

            End If


            Dim ExData As Objects.DeviceExtendedData = Connectors.DeviceExtendedDataDBConnector.Load(curLock)
            ExData.FirmwareVersion = FirmVersion1
            ' The office time zone is kept only for special functions 3 and 4, as in
            ' GO_FOR_GUARDIAN.
            If Prot_SF = 3 OrElse Prot_SF = 4 Then
                ExData.TimeZoneOfficeFeature = Prot_OfficeTZ
            Else
                ExData.TimeZoneOfficeFeature = 0
            End If
            Connectors.DeviceExtendedDataDBConnector.Save(ExData, curLock.DeviceType)
            NewDatasets = True

            'NOTIFY USER
            PlaySoundFile(ELS_MOBILE.WorkingDir & "notify.wav", False, True)
            msgAnswer = MsgBox1(Translation.Translate("txtShallReadInTransponders"), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "[?]")
        Else
            ' Known devices get their settings, battery and firmware refreshed but keep their
            ' stored IDs and reader data.
            curLock.Info.DBMode = DBMode1

            curLock.Info.CouplingTime = Prot_Off
            curLock.Info.FreeDoorTZ = Prot_FZ
            curLock.Info.SpecialFunction = Prot_SF
            curLock.Info.OverrideTZ0 = Prot_OZ0
            curLock.Info.OverrideTZ1 = Prot_OZ1
            curLock.Info.LowPowerMode = Prot_LPM
            curLock.Info.BatteryLevel = Battery
            Connectors.DeviceDBConnector.Save(curLock)

            Dim ExData As Objects.DeviceExtendedData = Connectors.DeviceExtendedDataDBConnector.Load(curLock)
            ExData.FirmwareVersion = FirmVersion1
            If Prot_SF = 3 OrElse Prot_SF = 4 Then
                ExData.TimeZoneOfficeFeature = Prot_OfficeTZ
            Else
                ExData.TimeZoneOfficeFeature = 0
            End If
            Connectors.DeviceExtendedDataDBConnector.Save(ExData, curLock.DeviceType)
            LvSelectDevice(CURRENT_DEVICE_TYPE, CURRENT_DEVICE_NUMBER)

            'NOTIFY USER
            msgAnswer = MsgBox1(Translation.Translate("txtShallReadInTranspondersOld"), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "[?]")

        End If

        If msgAnswer = vbYes Then

            ' The broadcast exchange is repeated before reading, this time with an empty CPU ID. A
            ' failure aborts before any lock plan entries are removed.
            If Not STKCOM_4.Handle_DeviceBroadcast4(DeviceTyp, DeviceSNr, "", False) Then
                GoTo EXIT_PROC
            End If

            'delete old lockplan entrys...
            If Not NewDatasets Then
                Connectors.LockPlanDBConnector.DeleteDeviceLockPlanEntrys(curLock.ID)
            End If

            CancelRequest = False
            Dim TotalNoOfPass As Integer = -1
            Dim AdrCnt As Integer = 0

            ' Buffer with room for 5000 authorisations. AdrCnt is the next free slot, and a
            ' Nothing slot marks the end for the store loop below.
            ELS_MOBILE.transponderList = New DatasetAuthorisation(5000 - 1) {}

            ' Passes are numbered from 0. A pass returning Nothing aborts, and an empty array ends
            ' the read. A short batch also ends it: below 5 entries for ELS, below 10 for Mifare.
            ' Application.DoEvents at the end of each pass lets a Back click set CancelRequest,
            ' which stops the loop after that pass.
            Do
                ReDim NewMifareCardAuthorisations(0)

                TotalNoOfPass = TotalNoOfPass + 1
                Select Case GetProtocolForDeviceType(DeviceTyp)
                    Case CommunicationProtocol.None
                        GoTo EXIT_PROC

                    Case CommunicationProtocol.ELS
                        NewMifareCardAuthorisations = ELSProtocol.GET_CARDS(DeviceTyp, DeviceSNr, DeviceDesc, TotalNoOfPass)

                        If NewMifareCardAuthorisations Is Nothing Then
                            DisplayDebug("Command: T (GetCards) failed.!", True)
                            GoTo EXIT_PROC
                        End If

                    Case CommunicationProtocol.Mifare
                        NewMifareCardAuthorisations = MifareProtocol.GET_CARDS(DeviceTyp, DeviceSNr, DeviceDesc, TotalNoOfPass)
                        If NewMifareCardAuthorisations Is Nothing Then
                            DisplayDebug("Command: T (GetCards) failed.!", True)
                            GoTo EXIT_PROC

                        End If
                End Select

                If NewMifareCardAuthorisations.Length = 0 Then
                    Exit Do
                Else
                    For Each sNewMifareCardAuthorisation As DatasetAuthorisation In NewMifareCardAuthorisations
                        ELS_MOBILE.transponderList(AdrCnt) = sNewMifareCardAuthorisation
                        AdrCnt = AdrCnt + 1
                    Next sNewMifareCardAuthorisation


                    Select Case GetProtocolForDeviceType(DeviceTyp)
                        Case CommunicationProtocol.ELS
                            If NewMifareCardAuthorisations.Length < 5 Then

                                Exit Do
                            End If
                        Case CommunicationProtocol.Mifare
                            If NewMifareCardAuthorisations.Length < 10 Then

                                Exit Do
                            End If
                    End Select

                End If
                Application.DoEvents()
            Loop While Not CancelRequest = True


            ' After a cancel, the number read so far is reported with German text chosen for 0, 1
            ' or more entries. If the last pass returned nothing the routine leaves; otherwise the
            ' entries already read are stored as usual.
            If CancelRequest = True Then
                msgText = "Einlesen wurde abgebrochen." & vbCrLf
                If AdrCnt = 0 Then
                    msgText = msgText & "Keine Berechtigungen bisher vorhanden."
                ElseIf AdrCnt = 1 Then
                    msgText = msgText & "(1 Berechtigung wurde bisher eingelesen.)"
                Else
                    msgText = msgText & USINGX.using1I("(# Berechtigungen wurden bisher eingelesen.)", AdrCnt)
                End If
                Call MsgBox1(msgText, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "")
                DoEvents()
                If NewMifareCardAuthorisations.Length = 0 Then
                    GoTo EXIT_PROC
                End If


            End If

            ' The store loop stops at the first empty slot, and each UID is converted by
            ' Converter.GetELSMobileTransponderUID. Unknown transponders are created with the key
            ' as surname, padded with 20 spaces, and a blank first name. Each entry adds a lock
            ' plan row that uses its special function as the function byte.
            For Each sauth As DatasetAuthorisation In ELS_MOBILE.transponderList

                If sauth Is Nothing Then
                    Exit For

                Else
                    Dim cardnri As Integer = Converter.GetELSMobileTransponderUID(sauth.TransponderSerialNumber)

                    curTransp = TransponderDBConnector.Find(sauth.TransponderType, cardnri)
                    If curTransp Is Nothing Then
                        curTransp = TransponderDBConnector.Create(sauth.TransponderType, cardnri)
                        If curTransp Is Nothing Then

                            Call MsgBox1(Translation.Translate("txtFull"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                            GoTo EXIT_PROC
                        End If
                        curTransp.Surname = hex0(CByte(sauth.TransponderType), 2) & "." & hex0(cardnri, 8) & Space(20)
                        curTransp.FirstName = Space(20)
                        curTransp.ValidFrom = sauth.ValidFrom
                        curTransp.ValidTo = sauth.ValidTo
                        If curTransp.TransponderType = Enums.TransponderType.HITAG1 Then

                            curTransp.HITAG1ValidationMode = CType(sauth.SpecialFunction, Enums.HITAG1ValidationMode)
                            curTransp.TransponderAccessMode = Enums.TransponderAccessMode.Access
                        Else
                            curTransp.TransponderAccessMode = CType(sauth.SpecialFunction, Enums.TransponderAccessMode)
                            curTransp.HITAG1ValidationMode = Enums.HITAG1ValidationMode.None
                        End If
                        curTransp.TransponderEncryptionMode = CType(sauth.TransponderMode, Enums.TransponderEncryptionMode)
                        TransponderDBConnector.Save(curTransp)
                    End If

                    Connectors.LockPlanDBConnector.Save(New Objects.LockPlan(curLock.ID, curTransp.ID, sauth.WeeklySchedule, sauth.SpecialFunction, sauth.SPSByte2, sauth.SPSByte3))
                    LpIdx = LpIdx + 1
                End If
            Next

            Call MsgBox1(Translation.Translate("obgOK") & vbCrLf & Translation.Translate("txtDevice") & ": " & hex0(CURRENT_DEVICE_TYPE, 2) & "." & hex0(CURRENT_DEVICE_NUMBER, 8) & vbCrLf & CShort(LpIdx) & " " & Translation.Translate("txtTransponders"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "")
            ' In debug mode trspstdF is shown, with the count and the device type in its Tag
            ' properties.
            If DO_DEBUGMODE Then
                trspstdF.Tag = CStr(AdrCnt)
                trspstdF.lv1.Tag = hex0(curLock.DeviceType, 2)
                trspstdF.Show()
            End If

            ' The shared buffer is released once its entries are stored.
            ELS_MOBILE.transponderList = Nothing
        End If

        If MsgBox1(Translation.Translate("txtShallNewDeviceBeEdited"), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "[?]") = MsgBoxResult.Yes Then
            Me.MousePointer = 11
            editDevicesF.LoadForm()
            editDevicesF.set_devID2edit(CInt2Byte(curLock.ID))
            Me.MousePointer = 0
            editDevicesF.ShowDialog()
            Call Pause(50)
        End If
        ' Execution then falls into EXIT_PROC, which rebuilds the list for this record again and
        ' resets the cursor.
        Me.show_Devices(curLock.ID)

' Shared exit: the list is rebuilt with this record selected when one was found or created,
' otherwise with the previous selection, and the busy state ends.
EXIT_PROC:
        If curLock Is Nothing Then
            Me.show_Devices()
        Else
            Me.show_Devices(curLock.ID)
        End If
        Me.MousePointer = 0
    End Sub

    ''' <summary>
    ''' Turns PROTECTOR_getBattery into the codes that DoMenuAction displays, and returns 0 when the
    ''' call does not return a positive value. A first byte of 1, 2 or 3 gives warning code 5, 6 or
    ''' 7. Otherwise the second byte is banded into 1 (75 or more), 2 (50-74), 3 (25-49) or 4 (below
    ''' 25). For example, a first byte of 0 with 60 gives 2, shown as &gt; 50%.
    ''' </summary>
    Private Function Protector_GetBattLevel() As Byte
        Dim BatLevel1, BatLevel2, BatLevel3, BatLevel4, BatLevel5 As Byte
        Dim RetVal As Byte = 0

        If DLL_DECLARES.PROTECTOR_getBattery(BatLevel1, BatLevel2, BatLevel3, BatLevel4, BatLevel5) > 0 Then

            Select Case BatLevel1
                Case 1
                    Return 5
                Case 2
                    Return 6
                Case 3
                    Return 7
            End Select

            If BatLevel2 >= 75 Then
                RetVal = 1
            ElseIf BatLevel2 >= 50 Then
                RetVal = 2
            ElseIf BatLevel2 >= 25 Then
                RetVal = 3
            Else
                RetVal = 4
            End If
        End If
        Return RetVal

    End Function

#End Region ' TREIBER


    Private Sub cmsDevices_BindingContextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsDevices.BindingContextChanged

    End Sub

End Class
