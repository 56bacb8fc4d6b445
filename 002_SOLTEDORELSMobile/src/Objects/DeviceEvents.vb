Option Strict On
Option Explicit On
Namespace Objects
''' <summary>
''' One event record as read from a device: device type, serial number, block and the raw event
''' string with its stated length.
''' </summary>
Public Class DeviceEvents

  Private deviceTypeValue As Byte
  Private deviceSerialNumberValue As Int32
  Private blockValue As Int16
  Private eventStringValue As String
  ''' <summary>
  ''' Length as the caller supplied it. It is stored apart from eventStringValue and is never
  ''' checked against that string or recomputed from it.
  ''' </summary>
  Private eventStringLengthValue As Byte

  Public Property DeviceType() As Byte
    Get
      Return deviceTypeValue
    End Get
    Set(ByVal value As Byte)
      deviceTypeValue = value
    End Set
  End Property

  Public Property DeviceSerialNumber() As Int32
    Get
      Return deviceSerialNumberValue
    End Get
    Set(ByVal value As Int32)
      deviceSerialNumberValue = value
    End Set
  End Property

  ''' <summary>
  ''' Short and Int16 are the same type, so this property and its backing field need no conversion.
  ''' </summary>
  Public Property Block() As Short
    Get
      Return blockValue
    End Get
    Set(ByVal value As Short)
      blockValue = value
    End Set
  End Property

  Public Property EventString() As String
    Get
      Return eventStringValue
    End Get
    Set(ByVal value As String)
      eventStringValue = value
    End Set
  End Property

  ''' <summary>
  ''' The setter is private, so the stated length is fixed when the object is built. EventString
  ''' stays writable and can then differ from it.
  ''' </summary>
  Public Property EventStringLength() As Byte
    Get
      Return eventStringLengthValue
    End Get
    Private Set(ByVal value As Byte)
      eventStringLengthValue = value
    End Set
  End Property

  Public Sub New(ByVal deviceType As Byte, ByVal deviceSerialNumber As Int32, ByVal block As Int16, ByVal eventString As String, ByVal eventStringLength As Byte)
    ' The parameters share the property names and VB names are case-insensitive. MyClass makes
    ' these lines set the properties rather than assign each parameter to itself.
    MyClass.DeviceType = deviceType
    MyClass.DeviceSerialNumber = deviceSerialNumber
    MyClass.Block = block
    MyClass.EventString = eventString
    MyClass.EventStringLength = eventStringLength
  End Sub

End Class
End Namespace
