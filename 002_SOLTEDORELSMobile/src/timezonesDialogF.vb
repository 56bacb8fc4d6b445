''' <summary>
''' Lets the user pick a time zone number and exposes it through TZ. When shown, the combo box lists
''' each index from 1 to 31 that the connector can load, plus 32, which is preselected; Set parses
''' the chosen text into TZ.
''' </summary>
Friend Class timezonesDialogF

    Public TZ As Byte

    Private Sub BUT_Set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUT_Set.Click
        Try
            ' Text that isn't an integer from 0 to 255 throws here and leaves TZ unchanged.
            TZ = CByte(Integer.Parse(CMB_SelectTimezone.Text))
        Catch ex As Exception
            Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        End Try
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub timezonesDialogF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Translation.Translate("txtTimezone")
        BUT_Set.Text = Translation.Translate("txtIntervalSet")
    End Sub

    Private Sub timezonesDialogF_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        CMB_SelectTimezone.Items.Clear()
        ' An index is listed only when Load returns an object for it.
        For i As Byte = 1 To 31
            If Connectors.DeviceTimeZoneDBConnector.Load(i) IsNot Nothing Then
                CMB_SelectTimezone.Items.Add(CStr(i))
            End If
        Next
        ' 32 is added without a lookup, so the list always has at least one entry.
        CMB_SelectTimezone.Items.Add(CStr(32))
        CMB_SelectTimezone.Text = "32"
    End Sub
End Class
