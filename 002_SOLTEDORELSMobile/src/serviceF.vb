Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.Connectors

Public Class serviceF
    Dim FormLoaded As Boolean
    Dim Reading As Boolean

    ' The EEPROM block shown in the report: the first 16 bytes.
    Private Const EEPROM_ADDR As Integer = 0
    Private Const EEPROM_LEN As Byte = 16

    Private Sub btnBack_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Public Sub LoadForm()
        If FormLoaded = True Then Exit Sub
        FormLoaded = True
        Me.Text = Format2(AppTitle, Translate("txt_Servicereport"))
        lblTitle.Text = Translate("txt_Servicereport")
        btnBack.Text = Translate("Back")
    End Sub

    ''' <summary>
    ''' Waits for the broadcast of the lock the user wakes, then reads its firmware version, service
    ''' data and first EEPROM bytes by radio (OnebuttongoF's readers) and lists them.
    ''' </summary>
    Private Sub ReadServiceData()
        Dim dpt, dpn, xans As String
        Dim qx1 As Boolean
        Dim tmp As String

        txtService.Text = ""
        If Not Handle_DeviceBroadcast4("", "FFFFFFFF", StringS("0", 24), True) Then Exit Sub
        dpt = Mid(domcom.xBroadcastData._02_DEVICE_TYP_SNR, 1, 2)
        dpn = Mid(domcom.xBroadcastData._02_DEVICE_TYP_SNR, 3)
        xans = GetTypeNameForDeviceType(dpt)

        Dim device As Objects.Device = DeviceDBConnector.Find(valHexStrB(dpt), valHexStrI(dpn))
        If device Is Nothing Then
            MsgBox1(Translation.Translate("Device not exist at the database"), MsgBoxStyle.Information, "")
            Exit Sub
        End If
        If GetProtocolForDeviceType(dpt) = CommunicationProtocol.ELS Then
            If Not ELSPro_Login(dpt, dpn, xans, qx1) Then
                If qx1 Then TimeoutMessage(dpt, dpn, xans)
                Exit Sub
            End If
        End If

        tmp = Translate("txtDevice") & ": " & dpt & "." & dpn & " " & Trim(Split(device.Description & ChrW(0), ChrW(0))(0)) & vbCrLf
        tmp = tmp & Translate("txtFirmware") & ": " & ValueOrFailed(OnebuttongoF.GetFirmwareVersion(dpt, dpn, xans)) & vbCrLf
        tmp = tmp & Translate("Servicedaten") & ": " & ValueOrFailed(OnebuttongoF.GetServiceData(dpt, dpn, xans)) & vbCrLf
        tmp = tmp & "EEPROM" & ": " & ValueOrFailed(OnebuttongoF.GetEEPromData(dpt, dpn, xans, EEPROM_LEN, EEPROM_ADDR))
        txtService.Text = tmp
    End Sub

    Private Function ValueOrFailed(ByVal s As String) As String
        If s = "" Then Return Translate("obgFailed")
        Return s
    End Function

    Private Sub serviceF_Shown(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Reading = True
        Me.Cursor = Cursors.WaitCursor
        ReadServiceData()
        Me.Cursor = Cursors.Default
        Reading = False
        btnBack.Focus()
    End Sub

    Private Sub serviceF_Load(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadForm()
    End Sub
    Private Sub serviceF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is blocked while the lock is read.
        If Reading Then
            e.Cancel = True
        End If
    End Sub
    Private Sub serviceF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        FormLoaded = False
    End Sub

End Class
