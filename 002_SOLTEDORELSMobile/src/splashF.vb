''' <summary>
''' On load, shows translated loading text and "V" plus the version, then centres the logo
''' horizontally: a form width of 240 and a logo width of 100 give Left 70.
''' </summary>
Friend Class splashF
    Private Sub splashFM_Load(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LAB_Loading.Text = (Translation.Translate("txtLoad"))
        LAB_Version.Text = "V" & ELS_MOBILE.version

        Dim pformWidth As Integer = Me.Width
        Dim pPicwidth As Integer = PIC_Logo.Width
        PIC_Logo.Left = (pformWidth - pPicwidth) \ 2
    End Sub
End Class
