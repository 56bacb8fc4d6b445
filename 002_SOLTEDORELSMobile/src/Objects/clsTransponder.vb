' Defines three independent data classes. SpezialTransponder packs its settings into a ten-byte
' record. TimeZoneFromTo is one hour-and-minute window that round-trips through a four-character
' string and is the window type that DeviceTimeZone groups by day. Transponder is a plain holder
' for an owner's names, validity dates and mode settings.
Option Explicit On
Option Strict On
Imports SOLTEDOR.ELS.Mobile.Enums


Namespace Objects
Public Class SpezialTransponder

  ''' <summary>
  ''' These are enum-typed fields; GetAsByteArray converts the two type fields and the validation
  ''' mode into single bytes.
  ''' </summary>
  Private spezialTransponderTypeValue As SpezialTransponderTypeMifare
  Private transponderTypeValue As TransponderType
  Private transponderUIDValue As String
  Private transponderValidationModeValue As TransponderValidationMode

  Public Sub New()

  End Sub

  Public Property SpezialTransponderType() As SpezialTransponderTypeMifare
    Get
      Return spezialTransponderTypeValue
    End Get
    Set(ByVal value As SpezialTransponderTypeMifare)
      spezialTransponderTypeValue = value
    End Set
  End Property

  Public Property TransponderType() As TransponderType
    Get
      Return transponderTypeValue
    End Get
    Set(ByVal value As TransponderType)
      transponderTypeValue = value
    End Set
  End Property

  Public Property TransponderUID() As String
    Get
      Return transponderUIDValue
    End Get
    Set(ByVal value As String)
      transponderUIDValue = value
    End Set
  End Property

  Public Property TransponderValidationMode() As TransponderValidationMode
    Get
      Return transponderValidationModeValue
    End Get
    Set(ByVal value As TransponderValidationMode)
      transponderValidationModeValue = value
    End Set
  End Property

  ''' <summary>
  ''' Builds a ten-element array, since erg(9) declares indices 0 to 9. It places the type bytes at
  ''' 0 and 1, four UID bytes at 2 to 5, zeros at 6 to 8 and the validation mode at 9. CByte throws
  ''' OverflowException if an enum value lies outside 0 to 255. The method is Friend, so only code
  ''' in this assembly can call it.
  ''' </summary>
  Friend Function GetAsByteArray() As Byte()
    Dim erg(9) As Byte
    erg(0) = CByte(Me.SpezialTransponderType)
    erg(1) = CByte(Me.TransponderType)
    ' serial uid
    For i As Integer = 0 To 3
      ' Reads the UID as hexadecimal pairs from its first eight characters; for i = 3, Mid takes
      ' characters 7 and 8. For "0A1B2C3D" the bytes are 10, 27, 44 and 61. Characters past the
      ' eighth are ignored. A UID too short to supply a digit for every pair, or one holding
      ' non-hex characters, makes CByte throw.
      erg(2 + i) = CByte("&H" & Mid(Me.TransponderUID, 1 + i * 2, 2))
    Next
    ' sb0-7
    erg(6) = 0
    erg(7) = 0
    erg(8) = 0
    ' The validation mode goes in the final byte, after the three zeroed bytes.
    erg(9) = CByte(Me.TransponderValidationMode)

    Return erg
  End Function

End Class

Public Class TimeZoneFromTo

  Private fromHourValue As Byte
  Private fromMinuteValue As Byte
  Private toHourValue As Byte
  Private toMinuteValue As Byte

  Public Property FromHour() As Byte
    Get
      Return fromHourValue
    End Get
    Set(ByVal value As Byte)
      fromHourValue = value
    End Set
  End Property

  Public Property FromMinute() As Byte
    Get
      Return fromMinuteValue
    End Get
    Set(ByVal value As Byte)
      fromMinuteValue = value
    End Set
  End Property

  Public Property ToHour() As Byte
    Get
      Return toHourValue
    End Get
    Set(ByVal value As Byte)
      toHourValue = value
    End Set
  End Property

  Public Property ToMinute() As Byte
    Get
      Return toMinuteValue
    End Get
    Set(ByVal value As Byte)
      toMinuteValue = value
    End Set
  End Property

  ''' <summary>
  ''' Sets all four fields to 255 (Byte.MaxValue), which lies outside any hour or minute, so an
  ''' untouched window cannot be mistaken for 00:00 to 00:00.
  ''' </summary>
  Public Sub New()
    MyClass.FromHour = 255
    MyClass.FromMinute = 255
    MyClass.ToHour = 255
    MyClass.ToMinute = 255
  End Sub

  ''' <summary>
  ''' Stores the four values as given; nothing checks the hour or minute ranges or that the end
  ''' comes after the start.
  ''' </summary>
  Public Sub New(ByVal fromHour As Byte, ByVal fromMinute As Byte, ByVal toHour As Byte, ByVal toMinute As Byte)
    MyClass.FromHour = fromHour
    MyClass.FromMinute = fromMinute
    MyClass.ToHour = toHour
    MyClass.ToMinute = toMinute
  End Sub

  ''' <summary>
  ''' Starts from four spaces and writes the fields at positions 1 to 4 through dllSetMID, in the
  ''' same order that Parse reads them back with dllMID.
  ''' </summary>
  Public Overrides Function ToString() As String
    Dim erg As String
    erg = Space(4)
    dllSetMID(erg, 1, MyClass.FromHour)
    dllSetMID(erg, 2, MyClass.FromMinute)
    dllSetMID(erg, 3, MyClass.ToHour)
    dllSetMID(erg, 4, MyClass.ToMinute)
    Return erg
  End Function

  ''' <summary>
  ''' Reads positions 1 to 4 of the value into the four fields in the order that ToString writes
  ''' them; the result is always True.
  ''' </summary>
  Public Function Parse(ByVal value As String) As Boolean
    MyClass.FromHour = dllMID(value, 1)
    MyClass.FromMinute = dllMID(value, 2)
    MyClass.ToHour = dllMID(value, 3)
    MyClass.ToMinute = dllMID(value, 4)
    Return True
  End Function

End Class

''' <summary>
''' Unlike SpezialTransponder, this class keeps TransponderUID as an Int32 rather than a hex string.
''' </summary>
Public Class Transponder
  Private firstNameValue As String
  Private idValue As Int32
  Private surnameValue As String
  Private transponderTypeValue As SOLTEDOR.ELS.Mobile.Enums.TransponderType
  Private transponderUIDValue As Int32
  Private validFromValue As Date
  Private validToValue As Date
  Private transponderAccessModeValue As SOLTEDOR.ELS.Mobile.Enums.TransponderAccessMode
  Private transponderEncryptionModeValue As SOLTEDOR.ELS.Mobile.Enums.TransponderEncryptionMode
  Private transponderValidationModeValue As SOLTEDOR.ELS.Mobile.Enums.TransponderValidationMode
  Private hitag1ValidationModeValue As SOLTEDOR.ELS.Mobile.Enums.HITAG1ValidationMode

  ''' <summary>
  ''' Assigns every argument to its property, except validFrom, which goes straight into the backing
  ''' field; this has the same effect because that setter only assigns. Nothing checks that
  ''' validFrom comes before validTo.
  ''' </summary>
  Public Sub New(ByVal id As Int32,
                    ByVal transponderType As Enums.TransponderType,
                    ByVal transponderUID As Int32,
                    ByVal surname As String,
                    ByVal firstName As String,
                    ByVal validFrom As Date,
                    ByVal validTo As Date,
                    ByVal transponderValidationMode As Enums.TransponderValidationMode,
                    ByVal transponderEncryptionMode As Enums.TransponderEncryptionMode,
                    ByVal transponderAccessMode As Enums.TransponderAccessMode,
                    ByVal hitag1ValidationMode As Enums.HITAG1ValidationMode)
    MyClass.ID = id
    MyClass.TransponderType = transponderType
    MyClass.TransponderUID = transponderUID
    MyClass.Surname = surname
    MyClass.FirstName = firstName
    Me.validFromValue = validFrom
    MyClass.ValidTo = validTo
    MyClass.TransponderValidationMode = transponderValidationMode
    MyClass.TransponderEncryptionMode = transponderEncryptionMode
    MyClass.TransponderAccessMode = transponderAccessMode
    MyClass.HITAG1ValidationMode = hitag1ValidationMode
  End Sub

  Public Property ValidFrom() As Date
    Get
      Return validFromValue
    End Get
    Set(ByVal value As Date)
      validFromValue = value
    End Set
  End Property

  Public Property HITAG1ValidationMode() As SOLTEDOR.ELS.Mobile.Enums.HITAG1ValidationMode
    Get
      Return hitag1ValidationModeValue
    End Get
    Set(ByVal value As SOLTEDOR.ELS.Mobile.Enums.HITAG1ValidationMode)
      hitag1ValidationModeValue = value
    End Set
  End Property

  Public Property TransponderAccessMode() As Enums.TransponderAccessMode
    Get
      Return transponderAccessModeValue
    End Get
    Set(ByVal value As Enums.TransponderAccessMode)
      transponderAccessModeValue = value
    End Set
  End Property

  Public Property TransponderValidationMode() As SOLTEDOR.ELS.Mobile.Enums.TransponderValidationMode
    Get
      Return transponderValidationModeValue
    End Get
    Set(ByVal value As SOLTEDOR.ELS.Mobile.Enums.TransponderValidationMode)
      transponderValidationModeValue = value
    End Set
  End Property

  Public Property TransponderEncryptionMode() As SOLTEDOR.ELS.Mobile.Enums.TransponderEncryptionMode
    Get
      Return transponderEncryptionModeValue
    End Get
    Set(ByVal value As SOLTEDOR.ELS.Mobile.Enums.TransponderEncryptionMode)
      transponderEncryptionModeValue = value
    End Set
  End Property

  Public Property ValidTo() As Date
    Get
      Return validToValue
    End Get
    Set(ByVal Value As Date)
      validToValue = Value
    End Set
  End Property

  Public Property FirstName() As String
    Get
      Return firstNameValue
    End Get
    Set(ByVal Value As String)
      firstNameValue = Value
    End Set
  End Property

  Public Property ID() As Int32
    Get
      Return idValue
    End Get
    Set(ByVal Value As Int32)
      idValue = Value
    End Set
  End Property

  Public Property Surname() As String
    Get
      Return surnameValue
    End Get
    Set(ByVal Value As String)
      surnameValue = Value
    End Set
  End Property

  Public Property TransponderType() As SOLTEDOR.ELS.Mobile.Enums.TransponderType
    Get
      Return transponderTypeValue
    End Get
    Set(ByVal Value As SOLTEDOR.ELS.Mobile.Enums.TransponderType)
      transponderTypeValue = Value
    End Set
  End Property

  Public Property TransponderUID() As Int32
    Get
      Return transponderUIDValue
    End Get
    Set(ByVal Value As Int32)
      transponderUIDValue = Value
    End Set
  End Property

End Class
End Namespace
