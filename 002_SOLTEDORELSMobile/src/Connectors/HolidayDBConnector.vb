' Maps Holiday objects to holiday records in the native database, addressed by a one-byte ID, with
' each date split into day, month, century and year bytes. Load, Save and Delete each report
' success only when the native function returns 1.
Namespace Connectors
    Public Class HolidayDBConnector

#Region "DLL Declares"
        Declare Unicode Function ELS_DBwriteHol Lib "soltedorComDll32" Alias "ELS_DBwriteHol" (ByVal num As Byte, ByVal dd As Byte, ByVal mm As Byte, ByVal cc As Byte, ByVal yy As Byte) As Byte
        ''' <summary>
        ''' The ID goes in by value, while the four date parts are ByRef so the native read can fill
        ''' them.
        ''' </summary>
        Declare Unicode Function ELS_DBreadHol Lib "soltedorComDll32" Alias "ELS_DBreadHol" (ByVal num As Byte, ByRef dd As Byte, ByRef mm As Byte, ByRef cc As Byte, ByRef yy As Byte) As Byte
        Declare Unicode Function ELS_DBdelHol Lib "soltedorComDll32" Alias "ELS_DBdelHol" (ByVal num As Byte) As Byte
#End Region

        Public Shared Function Delete(ByVal holiday As Objects.Holiday) As Boolean
            Return ELS_DBdelHol(holiday.ID) = 1
        End Function

        Public Shared Function Load(ByVal id As Byte) As Objects.Holiday
            ' Starts from a zero date so the ByRef read has targets to fill. If the read fails,
            ' the object is discarded, so callers never see the zeros.
            Dim holiday As New Objects.Holiday(id, New Objects.DayMonthCenturyYear(0, 0, 0, 0))

            If ELS_DBreadHol(holiday.ID, _
                             holiday.Day.Day, _
                             holiday.Day.Month, _
                             holiday.Day.Century, _
                             holiday.Day.Year) = 1 Then

                Return holiday

            Else

                Return Nothing

            End If
        End Function

        Public Shared Function Save(ByVal holiday As Objects.Holiday) As Boolean
            ' The date parts are sent in the same day, month, century, year order that the read
            ' returns them in.
            Return ELS_DBwriteHol(holiday.ID, _
                                  holiday.Day.Day, _
                                  holiday.Day.Month, _
                                  holiday.Day.Century, _
                                  holiday.Day.Year) = 1
        End Function

    End Class
End Namespace
