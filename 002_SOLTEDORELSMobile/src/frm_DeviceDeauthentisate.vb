Public Class frm_DeviceDeauthentisate

    Private DeviceString As String = ""

    ''' <summary>
    ''' The device whose authentication is to be reset, shown as "type.serial"; Nothing leaves the
    ''' text to SetDeviceString.
    ''' </summary>
    Public Sub SetDevice(ByVal dv As Objects.Device)
        If dv Is Nothing Then Exit Sub
        ' The stored description is padded with NULs.
        Dim desc As String = Trim(Split(dv.Description & ChrW(0), ChrW(0))(0))
        DeviceString = hex0(dv.DeviceType, 2) & "." & hex0(dv.SerialNumber, 8)
        If desc <> "" Then DeviceString = DeviceString & " (" & desc & ")"
    End Sub

    Public Sub SetDeviceString(ByVal devString As String)
        DeviceString = devString
    End Sub

    Private Sub frm_DeviceDeauthentisate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = AppTitle
        Label_Message.Text = using1S(Translation.Translate("Authentisierung von Gerät # zurücksetzen?"), DeviceString) & vbCrLf & vbCrLf & _
            Translation.Translate("Das Gerät wird in den Auslieferungszustand versetzt und aus der Software gelöscht.")
        BUT_Yes.Text = Translation.Translate("txtYes")
        BUT_No.Text = Translation.Translate("txtNo")
    End Sub

    ' Only Yes lets the callers go on with the reset.
    Private Sub BUT_Yes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_Yes.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub BUT_No_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_No.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.No
    End Sub
End Class
