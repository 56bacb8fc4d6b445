' Describes one access entry that links a device to a transponder, with a time zone byte and three
' SPS bytes. The class only stores these values and does no checking.
Option Strict On
Option Explicit On
Namespace Objects
Public Class LockPlan

  ''' <summary>
  ''' Both identifiers are Int32, so negative values are accepted as well.
  ''' </summary>
  Private deviceIDValue As Int32
  Private transponderIDValue As Int32
  Private timeZoneValue As Byte
  ''' <summary>
  ''' SPS1, SPS2 and SPS3 are stored as given; nothing in this class reads or interprets them.
  ''' </summary>
  Private sps1value As Byte
  Private sps2Value As Byte
  Private sps3Value As Byte

  ''' <summary>
  ''' Seriennummer des Ziels (Lesegeräteadresse oder Aktuatorennummer)
  ''' </summary>
  Public Property DeviceID() As Int32
    Get
      Return deviceIDValue
    End Get
    Set(ByVal value As Int32)
      deviceIDValue = value
    End Set
  End Property

  ''' <summary>
  ''' Transpone
  ''' </summary>
  Public Property TransponderID() As Int32
    Get
      Return transponderIDValue
    End Get
    Set(ByVal value As Int32)
      transponderIDValue = value
    End Set
  End Property

  ''' <summary>
  ''' 0=zeitlos d.h. immer, alles weitere=zeitabh.
  ''' </summary>
  Public Property TimeZone() As Byte
    Get
      Return timeZoneValue
    End Get
    Set(ByVal value As Byte)
      timeZoneValue = value
    End Set
  End Property

  Public Property SPS1() As Byte
    Get
      Return sps1value
    End Get
    Set(ByVal value As Byte)
      sps1value = value
    End Set
  End Property

  Public Property SPS2() As Byte
    Get
      Return sps2Value
    End Get
    Set(ByVal value As Byte)
      sps2Value = value
    End Set
  End Property

  Public Property SPS3() As Byte
    Get
      Return sps3Value
    End Get
    Set(ByVal value As Byte)
      sps3Value = value
    End Set
  End Property

  ''' <summary>
  ''' Copies all six arguments through the property setters without range checks; the argument
  ''' spelled timeZome feeds TimeZone.
  ''' </summary>
  Public Sub New(ByVal deviceID As Int32, ByVal transponderID As Int32, ByVal timeZome As Byte, ByVal sps1 As Byte, ByVal sps2 As Byte, ByVal sps3 As Byte)
    MyClass.DeviceID = deviceID
    MyClass.TransponderID = transponderID
    MyClass.TimeZone = timeZome
    MyClass.SPS1 = sps1
    MyClass.SPS2 = sps2
    MyClass.SPS3 = sps3
  End Sub

End Class
End Namespace
