''' <summary>
''' One vacation or holiday as the eight-byte record the device stores. Level is always 1 when the
''' record is filled from the database.
''' </summary>
Public Class DatasetVacation

    ''' <summary>
    ''' Gets or sets the vacation number.
    ''' </summary>
    Public Property VacationNumber() As Byte

    ''' <summary>
    ''' Gets or sets the vacation start day and time.
    ''' </summary>
    Public Property FromDate() As Date

    ''' <summary>
    ''' Gets or sets the vacation end day and time.
    ''' </summary>
    Public Property ToDate() As Date

    ''' <summary>
    ''' Gets or sets the vacation level which getting use of this vacation.
    ''' </summary>
    Public Property Level() As Byte

    ''' <summary>
    ''' Gets this object as a byte array.
    ''' </summary>
    ''' <returns>Returns this object as a byte array.</returns>
    Public Function GetAsByteArray() As Byte()
        Dim output(7) As Byte
        Dim i As Integer

        output(0) = VacationNumber
        ' Times are stored as five-minute steps (300 s) in three bytes. A midnight start divides
        ' exactly. Three bytes hold at most 16,777,215 steps, about 159 years after 1970.
        Dim temp As Byte() = Converter.IntegerToByteArrayLoHi(CInt((MifareProtocol.GetSecondsSince1970(FromDate)) / 300), 3)
        For i = 0 To 2
            output(1 + i) = temp(i)
        Next
        ' Taking 300 s off the end makes it the start of the last five-minute step. For example,
        ' 23:59:59 is 86399 s into the day; minus 300 gives 86099, and /300 gives 286.997. CInt
        ' rounds that to 287, which is 23:55.
        temp = Converter.IntegerToByteArrayLoHi(CInt((MifareProtocol.GetSecondsSince1970(ToDate) - 300) / 300), 3)
        For i = 0 To 2
            output(4 + i) = temp(i)
        Next
        output(7) = Level

        Return output
    End Function

    ''' <summary>
    ''' Fills this instance from a given database vacation object.
    ''' </summary>
    ''' <param name="value">The source object from the database.</param>
    ''' <param name="deviceVacationNumber">The record number of this vacation in the device.</param>
    Public Sub FillFromDatabase(ByVal value As Objects.Vacation, ByVal deviceVacationNumber As Byte)

        VacationNumber = deviceVacationNumber

        ' Century and Year are joined as text, so 20 and 12 give 2012. CDate throws if the text is
        ' not a valid date.
        Me.FromDate = CDate(String.Format("{0}{1}-{2}-{3} 00:00:00", value.StartDay.Century, value.StartDay.Year, value.StartDay.Month, value.StartDay.Day))

        Me.ToDate = CDate(String.Format("{0}{1}-{2}-{3} 23:59:59", value.EndDay.Century, value.EndDay.Year, value.EndDay.Month, value.EndDay.Day))

        Level = 1

    End Sub

    ''' <summary>
    ''' Fills this instance from a given database holiday object.
    ''' </summary>
    ''' <param name="value">The source object from the database.</param>
    ''' <param name="deviceVacationNumber">The record number of this holiday in the device.</param>
    Public Sub FillFromDatabase(ByVal value As Objects.Holiday, ByVal deviceVacationNumber As Byte)

        VacationNumber = deviceVacationNumber

        ' A holiday covers one day, from 00:00:00 to 23:59:59.
        Me.FromDate = CDate(String.Format("{0}{1}-{2}-{3} 00:00:00", value.Day.Century, value.Day.Year, value.Day.Month, value.Day.Day))

        Me.ToDate = CDate(String.Format("{0}{1}-{2}-{3} 23:59:59", value.Day.Century, value.Day.Year, value.Day.Month, value.Day.Day))

        Level = 1

    End Sub

End Class
