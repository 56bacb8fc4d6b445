''' <summary>
''' Asks whether to save changes and returns the answer as a dialog result. Captions are translated
''' when the form is shown, and each button sets DialogResult to No or Yes, which closes a modally
''' shown form.
''' </summary>
Public Class frm_SaveChanges
    Private Sub frm_SaveChanges_Shown(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        BUT_No.Text = (Translation.Translate("Do not save"))
        BUT_Yes.Text = (Translation.Translate("Save"))
        Label_Message.Text = (Translation.Translate("Do you want to save your changes?"))
    End Sub

    Private Sub BUT_Back_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_No.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.No
    End Sub

    Private Sub BUT_Set_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BUT_Yes.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    End Sub
End Class
