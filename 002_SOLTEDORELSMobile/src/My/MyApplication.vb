' Hooks application startup to run main initialization and cancels launch if it fails.
Namespace My

Partial Friend Class MyApplication
Private Sub MyApplication_Startup(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
  ' Setting e.Cancel ends the application instead of continuing to the startup form.
  If Not ELS_MOBILE.MainInit() Then e.Cancel=True
End Sub
End Class
End Namespace
