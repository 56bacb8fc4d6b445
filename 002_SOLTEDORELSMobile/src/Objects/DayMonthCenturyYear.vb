Namespace Objects
''' <summary>
''' Represents the date by day, month and year.
''' </summary>
''' <revisionHistory>
''' <revision date="19.01.2012"></revision>
''' </revisionHistory>
Public Class DayMonthCenturyYear

#Region " Properties "
    ''' <summary>
    ''' The year is split into two bytes, so 2012 is Century 20 and Year 12. DatasetVacation joins
    ''' them back as text.
    ''' </summary>
    Private dayValue As Byte
    Private monthValue As Byte
    Private centuryValue As Byte
    Private yearValue As Byte
    ''' <summary>
    ''' Gets or sets the day.
    ''' </summary>
    Public Property Day() As Byte
        Get
            Return dayValue
        End Get
        Set(ByVal value As Byte)
            dayValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the month.
    ''' </summary>
    Public Property Month() As Byte
        Get
            Return monthValue
        End Get
        Set(ByVal value As Byte)
            monthValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the century.
    ''' </summary>
    Public Property Century() As Byte
        Get
            Return centuryValue
        End Get
        Set(ByVal value As Byte)
            centuryValue = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the year.
    ''' </summary>
    Public Property Year() As Byte
        Get
            Return yearValue
        End Get
        Set(ByVal value As Byte)
            yearValue = value
        End Set
    End Property

#End Region

#Region " Liefetime "

    ''' <summary>
    ''' Values are stored as given. No part is range-checked, so an impossible date only fails
    ''' later, when it is parsed.
    ''' </summary>
    Public Sub New(ByVal day As Byte, ByVal month As Byte, ByVal century As Byte, ByVal year As Byte)
        Me.Day = day
        Me.Month = month
        Me.Century = century
        Me.Year = year
    End Sub
#End Region

End Class

End Namespace
