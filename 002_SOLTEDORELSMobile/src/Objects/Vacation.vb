' Holds one vacation period as a Byte identifier with a start date and an end date.
Option Strict On
Option Explicit On
Namespace Objects
Public Class Vacation

  Private endDayValue As DayMonthCenturyYear
  Private idValue As Byte
  Private startDayValue As DayMonthCenturyYear

  ''' <summary>
  ''' Leaves both dates as Nothing, for a period whose dates are filled in later.
  ''' </summary>
  Public Sub New(ByVal id As Byte)
    MyClass.ID = id
    MyClass.StartDay = Nothing
    MyClass.EndDay = Nothing
  End Sub

  ''' <summary>
  ''' Stores the dates as given; nothing checks that EndDay falls on or after StartDay.
  ''' </summary>
  Public Sub New(ByVal id As Byte, ByVal startDay As DayMonthCenturyYear, ByVal endDay As DayMonthCenturyYear)
    MyClass.ID = id
    MyClass.StartDay = startDay
    MyClass.EndDay = endDay
  End Sub

  Public Property EndDay() As DayMonthCenturyYear
    Get
      Return endDayValue
    End Get
    Set(ByVal value As DayMonthCenturyYear)
      endDayValue = value
    End Set
  End Property

  Public Property ID() As Byte
    Get
      Return idValue
    End Get
    Set(ByVal value As Byte)
      idValue = value
    End Set
  End Property

  Public Property StartDay() As DayMonthCenturyYear
    Get
      Return startDayValue
    End Get
    Set(ByVal value As DayMonthCenturyYear)
      startDayValue = value
    End Set
  End Property

End Class
End Namespace
