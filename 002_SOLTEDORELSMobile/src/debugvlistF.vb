Public Class debugvlistF

    Public Sub Unload()
        Me.Close()
    End Sub

    Private Sub debugvlistF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ELS_CONSTS_FCTS.LoadFormSettings(Me)
        Me.Text = Format2(AppTitle, "DEBUG")
        ELS_MOBILE.debugvlistF_loaded = True
    End Sub

    Private Sub debugvlistF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ELS_CONSTS_FCTS.SaveFormSettings(Me)
    End Sub

    Private Sub debugvlistF_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ELS_MOBILE.debugvlistF_loaded = False
    End Sub
End Class
