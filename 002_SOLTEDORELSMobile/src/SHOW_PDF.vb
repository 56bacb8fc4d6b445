''' <summary>
''' Opens a file through the shell on a background thread and shows a message box if launching
''' fails. Show_DataSheetOrAGB starts a thread running Show_Thread, which calls StartDosProcess;
''' that function returns False and fills retinfo with the file name and error text when
''' Process.Start throws.
''' </summary>
Module SHOW_PDF
    '显示数据资料--sShowDataSheet 

    Private Sub Show_Thread(ByVal FileName As Object)
        Dim retinfo As String
        retinfo = ""
        StartDosProcess(CStr(FileName), "", retinfo)
        If retinfo <> "" Then
            MsgBox1(retinfo, MsgBoxStyle.Exclamation, "")
        End If
    End Sub
    Public Sub Show_DataSheetOrAGB(ByVal FileName As String)
        ' The launch runs on its own thread so the caller is not blocked.
        Dim thd As New System.Threading.Thread(AddressOf Show_Thread)
        thd.Start(FileName)
    End Sub

    '执行DOS命令
    Public Function StartDosProcess(ByVal FileName As String, ByVal xpara As String, ByRef retinfo As String) As Boolean
        Dim psi As New System.Diagnostics.ProcessStartInfo  'FileName
        psi.FileName = FileName
        psi.Arguments = Trim(xpara)     '变量：命令行参数
        ' Shell execution lets a document path open in its associated application.
        psi.UseShellExecute = True
        psi.CreateNoWindow = True
        Try
            ' Using releases the process handle at once without waiting for the process; a Nothing
            ' result is skipped.
            Using proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(psi)
            End Using
        Catch ex As Exception
            retinfo = FileName + vbCrLf + ex.Message
            Return False
        End Try
        Return True
    End Function
End Module
