''' <summary>
''' Thin helpers over HKEY_CURRENT_USER that create a subkey, write a string value and read one;
''' each opens the named key itself and closes it again. Every helper returns False when the key is
''' missing. Each one also turns an exception into a message box built with using2S or using1S and
''' returns False, so callers only check the Boolean.
''' </summary>
Module REGISTRY1

    Public Function CreateNewUserKey(ByVal sKeyName As String, ByVal sNewSubKeyName As String) As Boolean
        Try
            Dim rkUsr As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey _
                (sKeyName, True)
            If rkUsr Is Nothing Then
                Return (False)
            End If
            Dim rNewKey As Microsoft.Win32.RegistryKey = Nothing
            ' The inner handler closes the parent key before rethrowing, so the outer Catch
            ' reports the failure with the parent already closed.
            Try
                rNewKey = rkUsr.CreateSubKey(sNewSubKeyName)
            Catch
                rkUsr.Close()
                Throw
            End Try
            If rNewKey Is Nothing Then
                rkUsr.Close()
                Return (False)
            End If
            rNewKey.Close()
            rkUsr.Close()
            Return (True)
        Catch ex As Exception
            MsgBox1(using2S("Error: Registry.CreateSubKey(#, #)", sKeyName, sNewSubKeyName) & vbCrLf & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Return (False)
        End Try
    End Function

    Public Function SetUserKeyString(ByVal sKeyName As String, ByVal sValueName As String, _
            ByVal vValueSetting As String) As Boolean
        Try
            Dim rkUsr As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey _
                (sKeyName, True)

            If rkUsr Is Nothing Then
                Return (False)
            End If
            ' Writes only when the stored text differs. A missing value reads as empty, so storing
            ' an empty string under a missing name creates nothing.
            If rkUsr.GetValue(sValueName, "").ToString() <> vValueSetting Then
                rkUsr.SetValue(sValueName, vValueSetting, Microsoft.Win32.RegistryValueKind.String)
            End If
            rkUsr.Close()
            Return (True)
        Catch ex As Exception
            MsgBox1(using2S("Error: Registry.SetValue(#, #)", sValueName, vValueSetting) & vbCrLf & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Return (False)
        End Try
    End Function

    Public Function QueryUserKeyString(ByVal sKeyName As String, ByVal sValueName As String, _
            ByRef vValueSetting As String) As Boolean
        Try
            Dim rkUsr As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey _
                (sKeyName, False)

            If rkUsr Is Nothing Then
                Return (False)
            End If
            ' A missing value yields an empty string and still returns True. Only a missing key
            ' returns False, and it leaves vValueSetting unchanged.
            vValueSetting = rkUsr.GetValue(sValueName, "").ToString()
            rkUsr.Close()
            Return (True)
        Catch ex As Exception
            MsgBox1(using1S("Error: Registry.GetValue(#)", sValueName) & vbCrLf & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Return (False)
        End Try
    End Function

End Module
