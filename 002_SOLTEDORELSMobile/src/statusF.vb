''' <summary>
''' Shows accumulated progress messages and holds a stop flag for long-running work. Callers show it
''' with PowerOn, append messages with AddMsg, poll StopRequested between steps and hide it with
''' PowerOff. StopRequestReset clears the flag before a new run, because only the Back handler sets
''' it and nothing else clears it.
''' </summary>
Friend Class statusF

    Public Sub ClearAll()
        txtStatusMessages.Text = ""
    End Sub

    Public Sub AddMsg(ByVal statusMsg As String)
        txtStatusMessages.Text = txtStatusMessages.Text & statusMsg & vbNewLine
        ' Putting the caret at the end and scrolling keeps the newest message in view.
        txtStatusMessages.SelectionStart = Len(txtStatusMessages.Text)
        txtStatusMessages.ScrollToCaret()
    End Sub

    Public Sub PowerOff()
        txtStatusMessages.Text = ""
        Me.Hide()
        ' DoEvents processes pending messages so the hide takes effect before the caller
        ' continues.
        DoEvents()
    End Sub

    Public Sub PowerOn()
        Me.Show()
        txtStatusMessages.Text = ""
    End Sub

    Private bStopRequested As Boolean

    Public Sub StopRequestReset()
        bStopRequested = False
    End Sub

    Public Function StopRequested() As Boolean
        StopRequested = bStopRequested
    End Function

    Private Sub btnBack_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        bStopRequested = True
        txtStatusMessages.Text = ""
        Me.Hide()
    End Sub

    Private Sub statusF_Load(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = ">>>  >>>  >>>"
        btnBack.Text = Translate("Back")

        ' Back starts hidden, so it can only be clicked if other code shows it.
        btnBack.Visible = False
    End Sub

    Private Sub statusF_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancel a user close so the form stays alive for later PowerOn calls; closing counts as a
        ' stop request.
        If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            e.Cancel = True
        End If
        ' This also runs for closes that are not cancelled, so any close sets the stop flag.
        btnBack_Click(Me, New EventArgs())
    End Sub

End Class
