Public Class rfioconfigF
    Dim Busy As Boolean

    ' Length of the RF NetManager configuration block: one byte per character of the buffer.
    Private Const RFNMCONFIG_LEN As Integer = 32

    Private Sub rfioconfigF_Load(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Format2(AppTitle, Translate("RF-NetManager-Konfiguration"))
        lblTitle.Text = Translate("RF-NetManager-Konfiguration")
        btnBack.Text = Translate("Back")
        btnSave.Text = Translate("Save")
        btnSave.Enabled = False
    End Sub

    ''' <summary>
    ''' The caller closed infrared before opening the dialog, so each transfer opens it, connects
    ''' to the device and closes it again.
    ''' </summary>
    Private Function ConnectDevice() As Boolean
        If Not COMMUNICATIONS.prepare_Communication(ActisysComPort) Then
            DLL_DECLARES.soltedorComDll_closeIr()
            Return False
        End If
        If DLL_DECLARES.PROTECTOR_Connect() = 0 Then
            If DLL_DECLARES.PROTECTOR_Connect() = 0 Then
                MsgBox1(Translate("obgNoResponse"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "")
                COMMUNICATIONS.cleanup_Communication()
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub DisconnectDevice()
        DLL_DECLARES.PROTECTOR_disconnect()
        COMMUNICATIONS.cleanup_Communication()
    End Sub

    ''' <summary>
    ''' Reads the configuration from the device and shows it as hex, two digits a byte.
    ''' </summary>
    Private Sub rfioconfigF_Shown(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim cfg As String = New String(ChrW(0), RFNMCONFIG_LEN)
        Dim hexCfg As String = ""

        Busy = True
        Me.Cursor = Cursors.WaitCursor
        If ConnectDevice() Then
            If DLL_DECLARES.PROTECTOR_ReadRFNMConfig(cfg) <> 0 Then
                For i As Integer = 1 To RFNMCONFIG_LEN
                    hexCfg = hexCfg & hex0(AscW(Mid(cfg, i, 1)) And &HFF, 2)
                Next i
                txtConfig.Text = hexCfg
                btnSave.Enabled = True
            Else
                MsgBox1(Translate("obgFailed"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "")
            End If
            DisconnectDevice()
        End If
        Me.Cursor = Cursors.Default
        Busy = False
    End Sub

    ''' <summary>
    ''' Writes the shown hex back to the device; OK closes the dialog, a failure leaves it open.
    ''' </summary>
    Private Sub btnSave_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim hexCfg As String = Replace(Trim(txtConfig.Text), " ", "")
        Dim cfg As String = ""
        Dim ok As Boolean

        If Len(hexCfg) <> RFNMCONFIG_LEN * 2 Then
            MsgBox1(Translate("txtBadInput"), MsgBoxStyle.Critical, "[!]")
            Exit Sub
        End If
        For i As Integer = 1 To RFNMCONFIG_LEN * 2 Step 2
            If Not System.Uri.IsHexDigit(CChar(Mid(hexCfg, i, 1))) OrElse Not System.Uri.IsHexDigit(CChar(Mid(hexCfg, i + 1, 1))) Then
                MsgBox1(Translate("txtBadInput"), MsgBoxStyle.Critical, "[!]")
                Exit Sub
            End If
            cfg = cfg & ChrW(valHexStrB(Mid(hexCfg, i, 2)))
        Next i

        Busy = True
        Me.Cursor = Cursors.WaitCursor
        If ConnectDevice() Then
            ok = (DLL_DECLARES.PROTECTOR_WriteRFNMConfig(cfg) <> 0)
            DisconnectDevice()
            If Not ok Then MsgBox1(Translate("obgFailed"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "")
        End If
        Me.Cursor = Cursors.Default
        Busy = False
        If ok Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnBack_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub rfioconfigF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is blocked while the device is read or written.
        If Busy Then e.Cancel = True
    End Sub
End Class
