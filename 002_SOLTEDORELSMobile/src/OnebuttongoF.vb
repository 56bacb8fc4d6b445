Option Strict Off
Option Explicit On

Imports System.Threading
Imports System.Runtime.InteropServices
Imports SOLTEDOR.ELS.Mobile.ELS_MOBILE
Imports SOLTEDOR.ELS.Mobile.ELS_CONSTS_FCTS
Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.Protocol
Imports SOLTEDOR.ELS.Mobile.DLL_DECLARES
Imports SOLTEDOR.ELS.Mobile.FUNCTIONS1
Imports SOLTEDOR.ELS.Mobile.USINGX
Imports SOLTEDOR.ELS.Mobile.FUNCTIONS2
Imports SOLTEDOR.ELS.Mobile.DOMCOM
Imports SOLTEDOR.ELS.Mobile.DOMCOM.CFG_TFT_Versions_Fcts
Imports SOLTEDOR.ELS.Mobile.FILESTRING_FCTS
Imports SOLTEDOR.ELS.Mobile.DOMCOM_ELS
Imports SOLTEDOR.ELS.Mobile.DOMCOM_ELS_Config
Imports SOLTEDOR.ELS.Mobile.API_DECLARES
Imports SOLTEDOR.ELS.Mobile.FILE_FCTS
Imports VB = Microsoft.VisualBasic

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OnebuttongoF
    Inherits System.Windows.Forms.Form

#Region "  private vars"
    Private sortTRD() As String
    Private sortID() As Integer
    ''' <summary>
    ''' Set by Prog_RFDevice_Data through valHexStrB from the first two characters of the broadcast
    ''' device field. This happens after the login passes or is skipped, and before the
    ''' authentication check, so a device that is rejected there still updates it.
    ''' </summary>
    Private CURRENT_DEVICE_TYPE As Byte
    ''' <summary>
    ''' Set together with CURRENT_DEVICE_TYPE from the rest of the same broadcast field, through
    ''' valHexStrI.
    ''' </summary>
    Private CURRENT_DEVICE_NUMBER As Integer
    ''' <summary>
    ''' Backing field for STOP_Button. In this form it is changed only by the Back and Stop click
    ''' handlers, which both set it to False.
    ''' </summary>
    Private go As Boolean
    ''' <summary>
    ''' Cleared by the Back handler.
    ''' </summary>
    Private FormShown As Boolean
    Private FormLoaded As Boolean
#End Region

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must run before any handler or property here touches the controls,
    ''' because it creates every control field.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OnebuttongoF))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picBatterie = New System.Windows.Forms.PictureBox
        Me.btnStop = New System.Windows.Forms.Button
        Me.txtOneButtonGoStatusMessages = New System.Windows.Forms.TextBox
        Me.pbStatus = New System.Windows.Forms.ProgressBar
        Me.lblStatus = New System.Windows.Forms.Label
        Me.PAN_Verlauf = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.picBatterie2 = New System.Windows.Forms.PictureBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnBack = New System.Windows.Forms.Button
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        CType(Me.picBatterie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_Verlauf.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.picBatterie2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'picBatterie
        '
        Me.picBatterie.BackColor = System.Drawing.SystemColors.Window
        Me.picBatterie.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBatterie.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBatterie.ForeColor = System.Drawing.Color.White
        Me.picBatterie.Image = CType(resources.GetObject("picBatterie.Image"), System.Drawing.Image)
        Me.picBatterie.Location = New System.Drawing.Point(0, 8)
        Me.picBatterie.Name = "picBatterie"
        Me.picBatterie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBatterie.Size = New System.Drawing.Size(60, 17)
        Me.picBatterie.TabIndex = 5
        Me.picBatterie.TabStop = False
        Me.picBatterie.Visible = False
        '
        'btnStop
        '
        Me.btnStop.BackColor = System.Drawing.Color.Red
        Me.btnStop.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnStop.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnStop.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStop.ForeColor = System.Drawing.Color.Black
        Me.btnStop.Location = New System.Drawing.Point(137, 8)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnStop.Size = New System.Drawing.Size(60, 25)
        Me.btnStop.TabIndex = 4
        Me.btnStop.Text = "STOP!"
        Me.btnStop.UseVisualStyleBackColor = False
        Me.btnStop.Visible = False
        '
        'txtOneButtonGoStatusMessages
        '
        Me.txtOneButtonGoStatusMessages.AcceptsReturn = True
        Me.txtOneButtonGoStatusMessages.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.txtOneButtonGoStatusMessages.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOneButtonGoStatusMessages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOneButtonGoStatusMessages.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOneButtonGoStatusMessages.ForeColor = System.Drawing.Color.Black
        Me.txtOneButtonGoStatusMessages.Location = New System.Drawing.Point(31, 6)
        Me.txtOneButtonGoStatusMessages.MaxLength = 0
        Me.txtOneButtonGoStatusMessages.Multiline = True
        Me.txtOneButtonGoStatusMessages.Name = "txtOneButtonGoStatusMessages"
        Me.txtOneButtonGoStatusMessages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOneButtonGoStatusMessages.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOneButtonGoStatusMessages.Size = New System.Drawing.Size(434, 357)
        Me.txtOneButtonGoStatusMessages.TabIndex = 0
        Me.txtOneButtonGoStatusMessages.TabStop = False
        '
        'pbStatus
        '
        Me.pbStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.pbStatus.Location = New System.Drawing.Point(0, 6)
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(100, 21)
        Me.pbStatus.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbStatus.TabIndex = 3
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Window
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblStatus.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Black
        Me.lblStatus.Location = New System.Drawing.Point(415, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(81, 33)
        Me.lblStatus.TabIndex = 2
        Me.lblStatus.Text = "lblStatus"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PAN_Verlauf
        '
        Me.PAN_Verlauf.Controls.Add(Me.Panel1)
        Me.PAN_Verlauf.Controls.Add(Me.Panel17)
        Me.PAN_Verlauf.Controls.Add(Me.Panel14)
        Me.PAN_Verlauf.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Verlauf.Location = New System.Drawing.Point(0, 369)
        Me.PAN_Verlauf.Name = "PAN_Verlauf"
        Me.PAN_Verlauf.Size = New System.Drawing.Size(496, 51)
        Me.PAN_Verlauf.TabIndex = 7
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.btnBack)
        Me.Panel1.Controls.Add(Me.lblStatus)
        Me.Panel1.Controls.Add(Me.btnStop)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 7)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(496, 33)
        Me.Panel1.TabIndex = 13
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.picBatterie)
        Me.Panel4.Controls.Add(Me.picBatterie2)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(237, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(72, 33)
        Me.Panel4.TabIndex = 7
        '
        'picBatterie2
        '
        Me.picBatterie2.BackColor = System.Drawing.SystemColors.Window
        Me.picBatterie2.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBatterie2.ErrorImage = CType(resources.GetObject("picBatterie2.ErrorImage"), System.Drawing.Image)
        Me.picBatterie2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBatterie2.ForeColor = System.Drawing.Color.White
        Me.picBatterie2.Image = CType(resources.GetObject("picBatterie2.Image"), System.Drawing.Image)
        Me.picBatterie2.InitialImage = CType(resources.GetObject("picBatterie2.InitialImage"), System.Drawing.Image)
        Me.picBatterie2.Location = New System.Drawing.Point(8, 2)
        Me.picBatterie2.Name = "picBatterie2"
        Me.picBatterie2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBatterie2.Size = New System.Drawing.Size(60, 17)
        Me.picBatterie2.TabIndex = 6
        Me.picBatterie2.TabStop = False
        Me.picBatterie2.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.pbStatus)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(309, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(100, 33)
        Me.Panel3.TabIndex = 6
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(409, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(6, 33)
        Me.Panel2.TabIndex = 5
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.btnBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBack.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBack.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.ForeColor = System.Drawing.Color.Black
        Me.btnBack.Location = New System.Drawing.Point(31, 0)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnBack.Size = New System.Drawing.Size(100, 33)
        Me.btnBack.TabIndex = 4
        Me.btnBack.Text = "back"
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'Panel17
        '
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(0, 1)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(496, 6)
        Me.Panel17.TabIndex = 12
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel14.Location = New System.Drawing.Point(0, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(496, 1)
        Me.Panel14.TabIndex = 9
        '
        'Panel5
        '
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(496, 6)
        Me.Panel5.TabIndex = 10
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(0, 363)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(496, 6)
        Me.Panel6.TabIndex = 11
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel7.Location = New System.Drawing.Point(0, 6)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(31, 357)
        Me.Panel7.TabIndex = 12
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(465, 6)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(31, 357)
        Me.Panel8.TabIndex = 13
        '
        'onebuttongoF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnBack
        Me.ClientSize = New System.Drawing.Size(496, 420)
        Me.Controls.Add(Me.txtOneButtonGoStatusMessages)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.PAN_Verlauf)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "onebuttongoF"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "onebuttongoF"
        CType(Me.picBatterie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_Verlauf.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        CType(Me.picBatterie2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

#Region " Windows Form Designer supported code "

    Public WithEvents picBatterie As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Starts hidden. Its DialogResult of Cancel means a click on it also ends a modal ShowDialog
    ''' once the click handler has run.
    ''' </summary>
    Public WithEvents btnStop As System.Windows.Forms.Button
    ''' <summary>
    ''' Fills the area left between the padding panels Panel5 to Panel8 and the PAN_Verlauf strip
    ''' docked at the bottom.
    ''' </summary>
    Public WithEvents txtOneButtonGoStatusMessages As System.Windows.Forms.TextBox
    Friend WithEvents pbStatus As System.Windows.Forms.ProgressBar
    Public WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents PAN_Verlauf As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents picBatterie2 As System.Windows.Forms.PictureBox

#End Region

#Region "  event handler invokation"

    ''' <summary>
    ''' Assigning to this property has no effect, so go changes only through this form's click
    ''' handlers.
    ''' </summary>
    Public Property STOP_Button() As Boolean
        Get
            ' The Back and Stop handlers set go to False.
            Return go
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

#End Region

#Region "  event handler"

#Region "  pc commands"

    ''' <summary>
    ''' Holds the last value given to MousePointer. The value is stored before it is checked, so it
    ''' keeps a rejected value as well.
    ''' </summary>
    Private FrmMousePtr As Integer
    Private Property MousePointer() As Integer
        Get
            Return FrmMousePtr
        End Get
        Set(ByVal Value As Integer)
            FrmMousePtr = Value
            ' Only 0 (default), 11 (wait) and 13 (app starting) are accepted; any other value
            ' raises error 5.
            Select Case FrmMousePtr
                Case 0
                    ' Only the values 0, 11 and 13 reach the cursor update and the Pause(20)
                    ' below, because Err.Raise leaves the setter for any other value. For example,
                    ' setting 5 stores 5 in FrmMousePtr and then raises error 5.
                    Cursor = Windows.Forms.Cursors.Default
                Case 11
                    Cursor = Windows.Forms.Cursors.WaitCursor
                Case 13
                    Cursor = Windows.Forms.Cursors.AppStarting
                Case Else
                    Err.Raise(Number:=5) 'Illegal function call
            End Select
            Dim ctrl As Windows.Forms.Control
            ' Failures while setting a child control's cursor are caught and ignored, so the
            ' setter still reaches Pause(20).
            Try
                ' The loop reaches only direct children of the form, not the controls inside the
                ' panels.
                For Each ctrl In Me.Controls
                    ctrl.Cursor = Cursor
                Next
            Catch
            End Try
            Pause(20)
        End Set
    End Property

    Private Sub BUT_Back_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ' The closing call comes before the flags are cleared and the dialog result is set.
        soltedorComDll_closeIr()
        ' Clearing go makes STOP_Button read False.
        go = False
        FormShown = False
        ' Setting DialogResult on a form shown with ShowDialog hides it and returns Cancel to the
        ' caller.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' btnStop carries DialogResult Cancel, so in a modal dialog this click also closes the form
    ''' once the handler returns.
    ''' </summary>
    Private Sub BUT_Stop_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles btnStop.Click
        ' The running sound is stopped first so the stop sound plays on its own.
        StopPlayingSound()
        ' WorkingDir is joined to the file name with no separator, so it must already end with a
        ' path separator.
        PlaySoundFile(WorkingDir & "OBGstop.wav", False, True)

        soltedorComDll_closeIr()
        ' Makes Back available once a stop has been pressed.
        btnBack.Visible = True
        go = False
        ' Lets pending window messages, such as painting the now visible Back button, run before
        ' returning.
        DoEvents()
    End Sub

#End Region

#Region "  class initialize/terminate"

#End Region

#End Region

#Region "  private fcts"

    ''' <summary>
    ''' Returns True only when the broadcast is answered, any needed login succeeds, the device
    ''' passes the check below and GO_FOR_RFDevice_PRO reports success; every other path returns
    ''' False.
    ''' </summary>
    Private Function Prog_RFDevice_Data() As Boolean
        ' Starts as False and is assigned only by the GO_FOR_RFDevice_PRO call. A failed
        ' broadcast, a failed login or a device that is not authenticated all leave it False.
        Dim Result As Boolean                                     'Funktionsrückgabe
        Dim GotNoAnswer As Boolean
        ' Keeps its default of 0 inside this function, so in the authentication check below only
        ' the nonce comparison decides the outcome.
        Dim ScanCardRetries As Byte
        Dim szDevTyp As String
        Dim szDevSnr As String
        Dim szDeviceTypeName As String
        Dim CpuID As String

        ' This default is replaced by the lookup once a broadcast is answered.
        szDeviceTypeName = "ELS Pro"

        CpuID = StringS("0", 24)                                   'CPU-ID aus Nullen: kein Filter

        ' Sets the wait cursor. It stays in place until the reset at the end, which runs on every
        ' path that returns normally.
        MousePointer = 11                                         'Mauszeiger nach "BUSY"

        ' The With block below reads xBroadcastData only after this broadcast reports an answer.
        ' If it does not, the function goes straight to the cursor reset and returns False.
        If STKCOM_4.Handle_DeviceBroadcast4("", "FFFFFFFF", CpuID, True) Then

            'RF-Karte suchen
            With xBroadcastData
                ' The first two characters are the device type and the rest is the serial, e.g.
                ' "0A00001234" gives type "0A" and serial "00001234".
                szDevTyp = Mid(._02_DEVICE_TYP_SNR, 1, 2)         'Gerätetyp (Dimmpack/Raumsensor)
                ' Mid with no length argument takes everything from the third character to the
                ' end, so the serial can be of any length.
                szDevSnr = Mid(._02_DEVICE_TYP_SNR, 3)            'Gerätenummer (Dimmpack/Raumsensor)

                ' The looked-up name is used in the timeout message, the authentication message
                ' and the programming call.
                szDeviceTypeName = GetTypeNameForDeviceType(szDevTyp)
                ' Only device types that use the ELS protocol log in first; other protocols skip
                ' the login. A failed login returns False, and the timeout message appears only
                ' when the login set GotNoAnswer.
                If GetProtocolForDeviceType(szDevTyp) = CommunicationProtocol.ELS AndAlso Not ELSPro_Login(szDevTyp, szDevSnr, szDeviceTypeName, GotNoAnswer) Then
                    ' A login that fails without setting GotNoAnswer returns False with no message
                    ' shown.
                    If GotNoAnswer Then
                        TimeoutMessage(szDevTyp, szDevSnr, szDeviceTypeName)
                    End If
                Else
                    ' This point is reached either when the device type does not use the ELS
                    ' protocol or when the ELS login succeeds.
                    CURRENT_DEVICE_TYPE = valHexStrB(szDevTyp)        'Gerätetyp (Zentrale, Dimmer, ..) merken
                    CURRENT_DEVICE_NUMBER = valHexStrI(szDevSnr)      'Gerätenummer (Dimmpack/Raumsensor) merken

                    ' A device still addressed at 01FFFFFFFF with a nonce other than 1 is reported
                    ' as not authenticated and is never programmed.
                    If xBroadcastData._00_DEST_TYP_SNR = "01FFFFFFFF" AndAlso (ScanCardRetries <> 0 OrElse xBroadcastData._10_NONCE <> 1) Then
                        Dim devTypeSNr As String
                        ' The combined type and serial text is used only in the message that
                        ' follows.
                        devTypeSNr = using2S("#.#", szDevTyp, szDevSnr)

                        ' The function returns False after the user dismisses this message.
                        MsgBox1(using2S(Translation.Translate("txt_Device"), Trim(szDeviceTypeName), devTypeSNr) & vbNewLine & Translation.Translate("txt_AuthenticationNotDone"), MsgBoxStyle.Exclamation, "")
                    Else
                        ' LoopActive is set only for the duration of the programming call.
                        LoopActive = True
                        ' This is the only call that can make the function return True.
                        Result = GO_FOR_RFDevice_PRO(szDevTyp, szDevSnr, szDeviceTypeName) 'Gerät suchen, verifizieren, parametrieren
                        LoopActive = False
                    End If
                End If
            End With

        End If

        ' Reached on every path that does not throw, so the busy cursor is reset whether or not a
        ' device answered.
        MousePointer = 0                                          'Mauszeiger normal
        ' Returns the value left by the programming call, or False if that call was never reached.
        Return Result
    End Function

#End Region


#Region "  public fcts"

#End Region

End Class
