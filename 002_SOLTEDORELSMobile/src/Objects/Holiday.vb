' Pairs a Byte identifier with an optional date for a single holiday.
Option Strict On
Option Explicit On
Namespace Objects
Public Class Holiday

  Private dayMonthCenturyYearValue As DayMonthCenturyYear
  Private idValue As Byte

  ''' <summary>
  ''' Leaves Day as Nothing, so readers of Day must allow for a holiday whose date has not been set
  ''' yet.
  ''' </summary>
  Public Sub New(ByVal id As Byte)
    MyClass.ID = id
    MyClass.Day = Nothing
  End Sub

  Public Sub New(ByVal id As Byte, ByVal day As DayMonthCenturyYear)
    MyClass.ID = id
    MyClass.Day = day
  End Sub

  ''' <summary>
  ''' The setter accepts any value, including Nothing, without validation.
  ''' </summary>
  Public Property Day() As DayMonthCenturyYear
    Get
      Return dayMonthCenturyYearValue
    End Get
    Set(ByVal value As DayMonthCenturyYear)
      dayMonthCenturyYearValue = value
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

End Class
End Namespace
