Public Class frm_Password

    Public Sub SetTitle(ByVal title As String)
        Me.Text = title
    End Sub

    Public Sub SetMessage(ByVal message As String)
        Label_Message.Text = message
    End Sub

    ''' <summary>
    ''' The text typed into the box; "" when nothing was typed.
    ''' </summary>
    Public Function getPassword() As String
        Return TXT_Password.Text
    End Function

    Private Sub frm_Password_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Without SetMessage the dialog asks for the management password.
        If Label_Message.Text = "" Then Label_Message.Text = Translation.Translate("txtPassword")
        BUT_OK.Text = Translation.Translate("txt_OK")
        BUT_Cancel.Text = Translation.Translate("txt_Cancel")
    End Sub

    Private Sub frm_Password_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        TXT_Password.Focus()
    End Sub

    Private Sub BUT_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_OK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BUT_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
