' Reads, writes and deletes device time-zone records in the native database through
' soltedorComDll32, each record keyed by a one-byte time-zone ID. Load creates an 84-character
' buffer, lets the native read fill it in place, and hands it to DeviceTimeZone.Parse. Save sends
' the object's ToString text to the native write. Delete and Save wrap native functions whose
' status byte they do not inspect.
Imports System.Runtime.InteropServices

Namespace Connectors
    Public Class DeviceTimeZoneDBConnector

#Region "DLL Declares"
        ''' <summary>
        ''' The text goes in as an LPWStr pointer to the string's characters, and no length travels
        ''' with it.
        ''' </summary>
        <DllImport("soltedorComDll32", _
                    EntryPoint:="ELS_DBwriteTim", _
                    ExactSpelling:=True, _
                    CharSet:=CharSet.Unicode, _
                    SetLastError:=True)> _
        Public Shared Function ELS_DBwriteTim(ByVal num As Byte, _
                                              <MarshalAs(UnmanagedType.LPWStr)> ByVal timezone As String) As Byte
        End Function

        ''' <summary>
        ''' Uses the same LPWStr marshalling as the write, but here the native code writes into the
        ''' string it is given. Callers must therefore pass a buffer at least as long as the text
        ''' the native side produces.
        ''' </summary>
        <DllImport("soltedorComDll32", _
                    EntryPoint:="ELS_DBreadTim", _
                    ExactSpelling:=True, _
                    CharSet:=CharSet.Unicode, _
                    SetLastError:=True)> _
        Public Shared Function ELS_DBreadTim(ByVal num As Byte, _
                                             <MarshalAs(UnmanagedType.LPWStr)> ByVal timezone As String) As Byte
        End Function

        <DllImport("soltedorComDll32", _
                    EntryPoint:="ELS_DBdelTim", _
                    ExactSpelling:=True, _
                    CharSet:=CharSet.Unicode, _
                    SetLastError:=True)> _
        Public Shared Function ELS_DBdelTim(ByVal num As Byte) As Byte
        End Function
#End Region

        Public Shared Function Delete(ByVal timeZone As Objects.DeviceTimeZone) As Boolean
            ' The byte returned by the native delete is discarded, so the method returns True
            ' whenever the call does not throw.
            ELS_DBdelTim(timeZone.TimeZoneID)
            Return True
        End Function

        Public Shared Function Load(ByVal timeZoneId As Byte) As Objects.DeviceTimeZone
            Dim tz As New Objects.DeviceTimeZone(timeZoneId)
            ' The native code writes into this string in place (LPWStr). The 84 spaces set how
            ' much text it can write back.
            Dim timeString As String = Space(84)

            ' Only a return of 1 counts as a successful read; any other value skips Parse and
            ' yields Nothing. Parse gets the whole 84-character buffer, including any characters
            ' the native code left untouched.
            If ELS_DBreadTim(tz.TimeZoneID, timeString) = 1 Then
                tz.Parse(timeString)
                Return tz
            End If

            Return Nothing
        End Function

        Public Shared Function Save(ByVal timeZone As Objects.DeviceTimeZone) As Boolean
            ' As with Delete, the native status byte is dropped and True is returned whenever the
            ' call completes.
            ELS_DBwriteTim(timeZone.TimeZoneID, timeZone.ToString)
            Return True
        End Function

    End Class
End Namespace
