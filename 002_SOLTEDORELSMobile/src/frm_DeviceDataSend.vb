Public Class frm_DeviceDataSend

    ''' <summary>
    ''' The question above the buttons: a translation key or a text, shown translated.
    ''' </summary>
    Public Sub SetActionMessage(ByVal message As String)
        Label_Message.Text = Translation.Translate(message)
    End Sub

    Private Sub frm_DeviceDataSend_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = AppTitle
        BUT_RF.Text = Translation.Translate("txt_Radio_RF")
        BUT_IR.Text = Translation.Translate("Infrarot")
        BUT_Cancel.Text = Translation.Translate("txt_Cancel")
    End Sub

    ' Radio answers Yes, infrared No; the callers read any result but Cancel and Yes as infrared.
    Private Sub BUT_RF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_RF.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub BUT_IR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_IR.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.No
    End Sub

    Private Sub BUT_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
