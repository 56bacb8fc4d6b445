' Maps Vacation objects to vacation records in the native database, addressed by a one-byte ID.
' Each record holds a start date and an end date, and each date is split into day, month, century
' and year bytes, eight date bytes in all. Load, Save and Delete report success only when the
' native function returns 1.
Namespace Connectors
    Public Class VacationDBConnector

#Region "DLL Declares"
        Declare Unicode Function ELS_DBdelVac Lib "soltedorComDll32" Alias "ELS_DBdelVac" (ByVal num As Byte) As Byte
        Declare Unicode Function ELS_DBwriteVac Lib "soltedorComDll32" (ByVal num As Byte, ByVal dd1 As Byte, ByVal mm1 As Byte, ByVal cc1 As Byte, ByVal yy1 As Byte, ByVal dd2 As Byte, ByVal mm2 As Byte, ByVal cc2 As Byte, ByVal yy2 As Byte) As Byte
        ''' <summary>
        ''' The ID goes in by value, while the eight date bytes are ByRef so the native read can
        ''' fill them: the start date first, then the end date.
        ''' </summary>
        Declare Unicode Function ELS_DBreadVac Lib "soltedorComDll32" (ByVal num As Byte, ByRef dd1 As Byte, ByRef mm1 As Byte, ByRef cc1 As Byte, ByRef yy1 As Byte, ByRef dd2 As Byte, ByRef mm2 As Byte, ByRef cc2 As Byte, ByRef yy2 As Byte) As Byte
#End Region

        Public Shared Function Delete(ByVal vacation As Objects.Vacation) As Boolean
            Return ELS_DBdelVac(vacation.ID) = 1
        End Function

        Public Shared Function Load(ByVal id As Byte) As Objects.Vacation
            ' Starts from two zero dates so the ByRef read has targets to fill. If the read fails,
            ' the object is discarded, so callers never see the zeros.
            Dim vacation As New Objects.Vacation(id, _
                                                 New Objects.DayMonthCenturyYear(0, 0, 0, 0), _
                                                 New Objects.DayMonthCenturyYear(0, 0, 0, 0))

            ' Only a return of 1 yields the filled Vacation; any other value yields Nothing.
            If ELS_DBreadVac(vacation.ID, _
                             vacation.StartDay.Day, _
                             vacation.StartDay.Month, _
                             vacation.StartDay.Century, _
                             vacation.StartDay.Year, _
                             vacation.EndDay.Day, _
                             vacation.EndDay.Month, _
                             vacation.EndDay.Century, _
                             vacation.EndDay.Year) = 1 Then

                Return vacation

            Else

                Return Nothing

            End If
        End Function

        Public Shared Function Save(ByVal vacation As Objects.Vacation) As Boolean
            ' The bytes are sent in the same order the read returns them: start day, month,
            ' century and year, then the same four parts for the end date.
            Return ELS_DBwriteVac(vacation.ID, vacation.StartDay.Day, vacation.StartDay.Month, vacation.StartDay.Century, vacation.StartDay.Year, vacation.EndDay.Day, vacation.EndDay.Month, vacation.EndDay.Century, vacation.EndDay.Year) = 1
        End Function

    End Class
End Namespace
