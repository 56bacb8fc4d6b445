' Wraps a few Win32 entry points and adds helpers for the rest of the program. It provides a sleep
' that keeps processing window messages and turns a system error code into readable text. It also
' plays sound files through one shared player, and the global SOUND flag gates that playback.
Option Strict On
Option Explicit On

Module API_DECLARES

    Public Const FORMAT_MESSAGE_FROM_SYSTEM = &H1000

    Declare Unicode Function LoadLibrary Lib "kernel32" Alias "LoadLibraryW" (ByVal lpLibFileName As String) As Integer
    Declare Unicode Function SystemParametersInfo Lib "user32" Alias "SystemParametersInfoW" (ByVal uAction As Integer, ByVal uParam As Integer, ByVal lpvParam As String, ByVal fuWinIni As Integer) As Integer
    Declare Function GetTickCount Lib "kernel32" () As Integer
    Declare Function FormatMessage Lib "kernel32" Alias "FormatMessageA" (ByVal dwFlags As Integer, ByVal lpSource As Integer, ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, ByVal lpBuffer As String, ByVal nSize As Integer, ByVal Arguments As Integer) As Integer


    Public Sub Sleep(ByVal msec As Integer)
        DoEvents()
        System.Threading.Thread.Sleep(msec)
        DoEvents()
        ' kernel32 Sleep is not so desirable because this call does not process windows messages
    End Sub

    Public Function Get_ApiErrMsg(ByVal ErrCode As Integer) As String
        Dim s1, s2 As String, l As Integer
        s1 = Space(512)
        ' FormatMessage fills the 512-space buffer with the system text for ErrCode and returns
        ' how many characters it wrote, so a failed lookup yields 0 and an empty text.
        l = FormatMessage(FORMAT_MESSAGE_FROM_SYSTEM, 0, ErrCode, 0, s1, Len(s1), 0)
        s2 = Left(s1, l)
        ' Dropping a trailing CRLF keeps the message on one line when Format2 joins it with the
        ' "Fehler:" code prefix.
        If Right(s2, 2) = vbCrLf Then
            s1 = Left(s2, l - 2)
        Else
            s1 = s2
        End If
        s2 = "Fehler: " + CStr(ErrCode)
        Return Format2(s2, s1)
    End Function

    Public Sub DoEvents()
        Application.DoEvents()
    End Sub

    Private Player As System.Media.SoundPlayer

    Public Sub PlaySoundFile(ByVal Name As String, ByVal PlayLoop As Boolean, ByVal Async As Boolean)
        If Not SOUND Then Exit Sub
        Try
            If Player Is Nothing Then
                Player = New System.Media.SoundPlayer
            End If

            Player.SoundLocation = Name

            ' Looping wins over Async when both are set. The single Player is reused across calls,
            ' and only its SoundLocation changes.
            If PlayLoop Then
                Player.PlayLooping()
            ElseIf Async Then
                Player.Play()
            Else
                Player.PlaySync()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error playing sound")
        End Try
    End Sub

    Public Sub StopPlayingSound()
        If Not SOUND Then Exit Sub
        If Player IsNot Nothing Then Player.Stop()
        Pause(200)
    End Sub

End Module
