' Holds a weekly schedule of seven days with three time windows each, and converts it to and from
' one fixed-width string. The constructor fills every window with a fresh TimeZoneFromTo. Parse
' hands each four-character slice of the input to the matching window's own Parse, and ToString
' joins the windows' strings back in the same day-then-slot order. Both methods therefore share
' one layout: day 0 slot 1 comes first and day 6 slot 3 comes last, giving 21 windows of four
' characters, 84 in total. TimeZoneID is only stored and takes no part in the string.
Option Strict On
Option Explicit On
Namespace Objects
Public Class DeviceTimeZone

  ''' <summary>
  ''' Twenty-one window fields, named by day 0 to 6 and slot 1 to 3; within this class each is read
  ''' and written only through its property below.
  ''' </summary>
  Private day0TimeZoneFromTo1Value As TimeZoneFromTo
  Private day0TimeZoneFromTo2Value As TimeZoneFromTo
  Private day0TimeZoneFromTo3Value As TimeZoneFromTo

  Private day1TimeZoneFromTo1Value As TimeZoneFromTo
  Private day1TimeZoneFromTo2Value As TimeZoneFromTo
  Private day1TimeZoneFromTo3Value As TimeZoneFromTo

  Private day2TimeZoneFromTo1Value As TimeZoneFromTo
  Private day2TimeZoneFromTo2Value As TimeZoneFromTo
  Private day2TimeZoneFromTo3Value As TimeZoneFromTo

  Private day3TimeZoneFromTo1Value As TimeZoneFromTo
  Private day3TimeZoneFromTo2Value As TimeZoneFromTo
  Private day3TimeZoneFromTo3Value As TimeZoneFromTo

  Private day4TimeZoneFromTo1Value As TimeZoneFromTo
  Private day4TimeZoneFromTo2Value As TimeZoneFromTo
  Private day4TimeZoneFromTo3Value As TimeZoneFromTo

  Private day5TimeZoneFromTo1Value As TimeZoneFromTo
  Private day5TimeZoneFromTo2Value As TimeZoneFromTo
  Private day5TimeZoneFromTo3Value As TimeZoneFromTo

  Private day6TimeZoneFromTo1Value As TimeZoneFromTo
  Private day6TimeZoneFromTo2Value As TimeZoneFromTo
  Private day6TimeZoneFromTo3Value As TimeZoneFromTo

  ''' <summary>
  ''' Identifier passed to the constructor; neither Parse nor ToString touches it, so it must be
  ''' carried separately from the schedule string.
  ''' </summary>
  Private timeZoneIDValue As Byte

  ''' <summary>
  ''' Every window starts as a parameterless TimeZoneFromTo whose four bytes are all 255, so Parse
  ''' and ToString can run on a new object without meeting a null window.
  ''' </summary>
  Public Sub New(ByVal id As Byte)
    MyClass.TimeZoneID = id
    MyClass.Day0TimeZoneFromTo1 = New TimeZoneFromTo()
    MyClass.Day0TimeZoneFromTo2 = New TimeZoneFromTo()
    MyClass.Day0TimeZoneFromTo3 = New TimeZoneFromTo()

    MyClass.Day1TimeZoneFromTo1 = New TimeZoneFromTo()
    MyClass.Day1TimeZoneFromTo2 = New TimeZoneFromTo()
    MyClass.Day1TimeZoneFromTo3 = New TimeZoneFromTo()

    MyClass.Day2TimeZoneFromTo1 = New TimeZoneFromTo()
    MyClass.Day2TimeZoneFromTo2 = New TimeZoneFromTo()
    MyClass.Day2TimeZoneFromTo3 = New TimeZoneFromTo()

    MyClass.Day3TimeZoneFromTo1 = New TimeZoneFromTo()
    MyClass.Day3TimeZoneFromTo2 = New TimeZoneFromTo()
    MyClass.Day3TimeZoneFromTo3 = New TimeZoneFromTo()

    MyClass.Day4TimeZoneFromTo1 = New TimeZoneFromTo()
    MyClass.Day4TimeZoneFromTo2 = New TimeZoneFromTo()
    MyClass.Day4TimeZoneFromTo3 = New TimeZoneFromTo()

    MyClass.Day5TimeZoneFromTo1 = New TimeZoneFromTo()
    MyClass.Day5TimeZoneFromTo2 = New TimeZoneFromTo()
    MyClass.Day5TimeZoneFromTo3 = New TimeZoneFromTo()

    ' Day 6 windows are the last three slices that Parse reads.
    MyClass.Day6TimeZoneFromTo1 = New TimeZoneFromTo()
    MyClass.Day6TimeZoneFromTo2 = New TimeZoneFromTo()
    MyClass.Day6TimeZoneFromTo3 = New TimeZoneFromTo()
  End Sub

  ''' <summary>
  ''' Reads slot s of day d from offset (d*3 + s - 1)*4; for day 2 slot 3 that is (6 + 2)*4 = 32.
  ''' The input must hold at least 84 characters, because a shorter string makes Substring throw
  ''' ArgumentOutOfRangeException partway through, leaving earlier windows already overwritten.
  ''' Nothing throws NullReferenceException at the first call.
  ''' </summary>
  Public Function Parse(ByVal value As String) As Boolean
    ' Day 0 occupies characters 0 to 11, and each later day starts twelve characters further on.
    MyClass.Day0TimeZoneFromTo1.Parse(value.Substring(0, 4))
    MyClass.Day0TimeZoneFromTo2.Parse(value.Substring(4, 4))
    MyClass.Day0TimeZoneFromTo3.Parse(value.Substring(8, 4))

    MyClass.Day1TimeZoneFromTo1.Parse(value.Substring(12, 4))
    MyClass.Day1TimeZoneFromTo2.Parse(value.Substring(16, 4))
    MyClass.Day1TimeZoneFromTo3.Parse(value.Substring(20, 4))

    MyClass.Day2TimeZoneFromTo1.Parse(value.Substring(24, 4))
    MyClass.Day2TimeZoneFromTo2.Parse(value.Substring(28, 4))
    MyClass.Day2TimeZoneFromTo3.Parse(value.Substring(32, 4))

    MyClass.Day3TimeZoneFromTo1.Parse(value.Substring(36, 4))
    MyClass.Day3TimeZoneFromTo2.Parse(value.Substring(40, 4))
    MyClass.Day3TimeZoneFromTo3.Parse(value.Substring(44, 4))

    MyClass.Day4TimeZoneFromTo1.Parse(value.Substring(48, 4))
    MyClass.Day4TimeZoneFromTo2.Parse(value.Substring(52, 4))
    MyClass.Day4TimeZoneFromTo3.Parse(value.Substring(56, 4))

    MyClass.Day5TimeZoneFromTo1.Parse(value.Substring(60, 4))
    MyClass.Day5TimeZoneFromTo2.Parse(value.Substring(64, 4))
    MyClass.Day5TimeZoneFromTo3.Parse(value.Substring(68, 4))

    ' The last slice ends at character 83; anything after it is ignored.
    MyClass.Day6TimeZoneFromTo1.Parse(value.Substring(72, 4))
    MyClass.Day6TimeZoneFromTo2.Parse(value.Substring(76, 4))
    MyClass.Day6TimeZoneFromTo3.Parse(value.Substring(80, 4))

    ' Returned regardless of what the window parsers report, since their results are discarded, so
    ' callers learn of a failure only through an exception.
    Return True
  End Function

  ''' <summary>
  ''' Emits the windows in exactly the order Parse reads them, so a string produced here can be fed
  ''' back into Parse on another instance as long as each window renders to four characters.
  ''' </summary>
  Public Overrides Function ToString() As String
    ' The leading empty string has no effect on the result; a window set to Nothing through its
    ' property makes this line throw NullReferenceException.
    Return "" &
    MyClass.Day0TimeZoneFromTo1.ToString() & MyClass.Day0TimeZoneFromTo2.ToString() & MyClass.Day0TimeZoneFromTo3.ToString() &
    MyClass.Day1TimeZoneFromTo1.ToString() & MyClass.Day1TimeZoneFromTo2.ToString() & MyClass.Day1TimeZoneFromTo3.ToString() &
    MyClass.Day2TimeZoneFromTo1.ToString() & MyClass.Day2TimeZoneFromTo2.ToString() & MyClass.Day2TimeZoneFromTo3.ToString() &
    MyClass.Day3TimeZoneFromTo1.ToString() & MyClass.Day3TimeZoneFromTo2.ToString() & MyClass.Day3TimeZoneFromTo3.ToString() &
    MyClass.Day4TimeZoneFromTo1.ToString() & MyClass.Day4TimeZoneFromTo2.ToString() & MyClass.Day4TimeZoneFromTo3.ToString() &
    MyClass.Day5TimeZoneFromTo1.ToString() & MyClass.Day5TimeZoneFromTo2.ToString() & MyClass.Day5TimeZoneFromTo3.ToString() &
    MyClass.Day6TimeZoneFromTo1.ToString() & MyClass.Day6TimeZoneFromTo2.ToString() & MyClass.Day6TimeZoneFromTo3.ToString()
  End Function

  ''' <summary>
  ''' Each window property returns the stored object itself, so changes made to the returned window
  ''' show up in later ToString calls; assigning Nothing is accepted here but breaks Parse and
  ''' ToString.
  ''' </summary>
  Public Property Day0TimeZoneFromTo1() As TimeZoneFromTo
    Get
      Return day0TimeZoneFromTo1Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day0TimeZoneFromTo1Value = value
    End Set
  End Property

  Public Property Day0TimeZoneFromTo2() As TimeZoneFromTo
    Get
      Return day0TimeZoneFromTo2Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day0TimeZoneFromTo2Value = value
    End Set
  End Property

  Public Property Day0TimeZoneFromTo3() As TimeZoneFromTo
    Get
      Return day0TimeZoneFromTo3Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day0TimeZoneFromTo3Value = value
    End Set
  End Property

  ''' <summary>
  ''' Day 1 windows map to offsets 12, 16 and 20 of the schedule string.
  ''' </summary>
  Public Property Day1TimeZoneFromTo1() As TimeZoneFromTo
    Get
      Return day1TimeZoneFromTo1Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day1TimeZoneFromTo1Value = value
    End Set
  End Property

  Public Property Day1TimeZoneFromTo2() As TimeZoneFromTo
    Get
      Return day1TimeZoneFromTo2Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day1TimeZoneFromTo2Value = value
    End Set
  End Property

  Public Property Day1TimeZoneFromTo3() As TimeZoneFromTo
    Get
      Return day1TimeZoneFromTo3Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day1TimeZoneFromTo3Value = value
    End Set
  End Property

  Public Property Day2TimeZoneFromTo1() As TimeZoneFromTo
    Get
      Return day2TimeZoneFromTo1Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day2TimeZoneFromTo1Value = value
    End Set
  End Property

  Public Property Day2TimeZoneFromTo2() As TimeZoneFromTo
    Get
      Return day2TimeZoneFromTo2Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day2TimeZoneFromTo2Value = value
    End Set
  End Property

  Public Property Day2TimeZoneFromTo3() As TimeZoneFromTo
    Get
      Return day2TimeZoneFromTo3Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day2TimeZoneFromTo3Value = value
    End Set
  End Property

  Public Property Day3TimeZoneFromTo1() As TimeZoneFromTo
    Get
      Return day3TimeZoneFromTo1Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day3TimeZoneFromTo1Value = value
    End Set
  End Property

  Public Property Day3TimeZoneFromTo2() As TimeZoneFromTo
    Get
      Return day3TimeZoneFromTo2Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day3TimeZoneFromTo2Value = value
    End Set
  End Property

  Public Property Day3TimeZoneFromTo3() As TimeZoneFromTo
    Get
      Return day3TimeZoneFromTo3Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day3TimeZoneFromTo3Value = value
    End Set
  End Property

  ''' <summary>
  ''' Day 4 windows map to offsets 48, 52 and 56 of the schedule string.
  ''' </summary>
  Public Property Day4TimeZoneFromTo1() As TimeZoneFromTo
    Get
      Return day4TimeZoneFromTo1Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day4TimeZoneFromTo1Value = value
    End Set
  End Property

  Public Property Day4TimeZoneFromTo2() As TimeZoneFromTo
    Get
      Return day4TimeZoneFromTo2Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day4TimeZoneFromTo2Value = value
    End Set
  End Property

  Public Property Day4TimeZoneFromTo3() As TimeZoneFromTo
    Get
      Return day4TimeZoneFromTo3Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day4TimeZoneFromTo3Value = value
    End Set
  End Property

  Public Property Day5TimeZoneFromTo1() As TimeZoneFromTo
    Get
      Return day5TimeZoneFromTo1Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day5TimeZoneFromTo1Value = value
    End Set
  End Property

  Public Property Day5TimeZoneFromTo2() As TimeZoneFromTo
    Get
      Return day5TimeZoneFromTo2Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day5TimeZoneFromTo2Value = value
    End Set
  End Property

  Public Property Day5TimeZoneFromTo3() As TimeZoneFromTo
    Get
      Return day5TimeZoneFromTo3Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day5TimeZoneFromTo3Value = value
    End Set
  End Property

  Public Property Day6TimeZoneFromTo1() As TimeZoneFromTo
    Get
      Return day6TimeZoneFromTo1Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day6TimeZoneFromTo1Value = value
    End Set
  End Property

  Public Property Day6TimeZoneFromTo2() As TimeZoneFromTo
    Get
      Return day6TimeZoneFromTo2Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day6TimeZoneFromTo2Value = value
    End Set
  End Property

  ''' <summary>
  ''' Last of the 21 windows, read from offset 80 in the schedule string.
  ''' </summary>
  Public Property Day6TimeZoneFromTo3() As TimeZoneFromTo
    Get
      Return day6TimeZoneFromTo3Value
    End Get
    Set(ByVal value As TimeZoneFromTo)
      day6TimeZoneFromTo3Value = value
    End Set
  End Property

  ''' <summary>
  ''' Declared as a Byte, so identifiers range from 0 to 255.
  ''' </summary>
  Public Property TimeZoneID() As Byte
    Get
      Return timeZoneIDValue
    End Get
    Set(ByVal value As Byte)
      timeZoneIDValue = value
    End Set
  End Property

End Class
End Namespace
