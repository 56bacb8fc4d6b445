' Converts one transponder authorisation record between its in-memory properties and two byte
' layouts. GetAsByteArray writes an 18-byte record: the type, a 7-byte serial, a mode byte, start
' and end times in 5-minute units since 1970, a week byte, a special-function byte and the SPS
' bits. FillFromBytes_Mifare reads that same layout back. FillFromBytes_ELS reads a different
' layout of at least 19 bytes, with a 4-byte serial and calendar-field dates. Both readers use
' 1/1/2000 and 12/31/2099 11:50 PM to mean an unbounded start and end, and the writer encodes
' those two dates as fixed markers.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.MifareProtocol
Imports SOLTEDOR.ELS.Mobile.Converter

Public Class DatasetAuthorisation
    Private _TransponderType As TransponderType
    Private _TransponderSerialNumber As Byte()
    Private _TransponderMode As Byte
    Private _ValidFrom As DateTime
    Private _ValidTo As DateTime
    Private _WeeklySchedule As Byte
    Private _SpecialFunction As Byte

    Private _SPSBits As Byte
    Private _SPSByte2 As Byte = 0
    Private _SPSByte3 As Byte = 0

    Public Property TransponderType() As TransponderType
        Get
            Return _TransponderType
        End Get
        Set(ByVal Value As TransponderType)
            _TransponderType = Value
        End Set
    End Property

    ''' <summary>
    ''' The serial must be exactly 7 bytes, because GetAsByteArray copies indexes 0 to 6. Any other
    ''' length raises error 5, and assigning Nothing fails on Value.Length.
    ''' </summary>
    Public Property TransponderSerialNumber() As Byte()
        Get
            Return _TransponderSerialNumber
        End Get
        Set(ByVal Value As Byte())
            If Value.Length <> 7 Then
                Err.Raise(5)
            End If
            _TransponderSerialNumber = Value
        End Set
    End Property

    Public Property TransponderMode() As Byte
        Get
            Return _TransponderMode
        End Get
        Set(ByVal Value As Byte)
            _TransponderMode = Value
        End Set
    End Property

    Public Property ValidFrom() As DateTime
        Get
            Return _ValidFrom
        End Get
        Set(ByVal Value As DateTime)
            _ValidFrom = Value
        End Set
    End Property

    Public Property ValidTo() As DateTime
        Get
            Return _ValidTo
        End Get
        Set(ByVal Value As DateTime)
            _ValidTo = Value
        End Set
    End Property

    Public Property WeeklySchedule() As Byte
        Get
            Return _WeeklySchedule
        End Get
        Set(ByVal Value As Byte)
            _WeeklySchedule = Value
        End Set
    End Property

    Public Property SpecialFunction() As Byte
        Get
            Return _SpecialFunction
        End Get
        Set(ByVal Value As Byte)
            _SpecialFunction = Value
        End Set
    End Property

    Public Property SPSBits() As Byte
        Get
            Return _SPSBits
        End Get
        Set(ByVal Value As Byte)
            _SPSBits = Value
        End Set
    End Property

    Public Property SPSByte2() As Byte
        Get
            Return _SPSByte2
        End Get
        Set(ByVal Value As Byte)
            _SPSByte2 = Value
        End Set
    End Property

    Public Property SPSByte3() As Byte
        Get
            Return _SPSByte3
        End Get
        Set(ByVal Value As Byte)
            _SPSByte3 = Value
        End Set
    End Property


    ''' <summary>
    ''' Requires TransponderSerialNumber to be set, or the copy loop fails. Elements that no case
    ''' below assigns stay 0, so an unlisted type or mode leaves byte 8 as 0, and an unlisted HITAG1
    ''' special function leaves byte 16 as 0.
    ''' </summary>
    Public Function GetAsByteArray() As Byte()
        Dim i As Integer

        Dim retVal(17) As Byte

        retVal(0) = CByte(TransponderType)
        For i = 0 To 6
            retVal(1 + i) = TransponderSerialNumber(i)
        Next

        Select Case TransponderType
            Case TransponderType.HITAG1
                retVal(8) = &H80
            Case TransponderType.HITAG2
                Select Case CType(TransponderMode, TransponderEncryptionMode)
                    Case TransponderEncryptionMode.Crypt
                        retVal(8) = &HA0
                    Case TransponderEncryptionMode.Pass
                        retVal(8) = &H84
                    Case TransponderEncryptionMode.Any
                        retVal(8) = &H80
                End Select
            Case TransponderType.HITAGS
                Select Case CType(TransponderMode, TransponderEncryptionMode)
                    Case TransponderEncryptionMode.Pass
                        retVal(8) = &H80
                    Case TransponderEncryptionMode.Crypt
                        retVal(8) = &HA0
                    Case TransponderEncryptionMode.Any
                        retVal(8) = &H80
                End Select
            Case TransponderType.EM1
                retVal(8) = &H80
            Case TransponderType.EM2
                retVal(8) = &H80
        End Select

        ' The default start date is written as the marker 1,0,0 instead of its computed time. Any
        ' other date is converted from seconds to 5-minute units, rounded by CInt, and packed into
        ' three bytes. FillFromBytes_Mifare multiplies these units by 5 minutes to decode them.
        If ValidFrom = #1/1/2000# Then
            retVal(9) = 1
            retVal(10) = 0
            retVal(11) = 0
        Else
            Dim tmp As Byte() = IntegerToByteArrayLoHi(CInt(GetSecondsSince1970(ValidFrom) / 300), 3)
            For i = 0 To 2
                retVal(9 + i) = tmp(i)
            Next
        End If

        ' The default end date becomes FF FF FF. FillFromBytes_Mifare decodes that value as far
        ' past 2099, which fails its range check, so the default end date is kept.
        If ValidTo = #12/31/2099 11:50:00 PM# Then
            retVal(12) = &HFF
            retVal(13) = &HFF
            retVal(14) = &HFF
        Else
            Dim tmp As Byte() = IntegerToByteArrayLoHi(CInt(GetSecondsSince1970(ValidTo) / 300), 3)
            For i = 0 To 2
                retVal(12 + i) = tmp(i)
            Next
        End If

        ' Worked values: 0 gives 0, 5 gives 6, 31 gives 32, and any value of 32 or more gives 1.
        ' FillFromBytes_Mifare reverses this by subtracting 1 from 2 to 32. It reads 1 back as 32
        ' only when both dates are at their defaults.
        If WeeklySchedule >= 32 Then
            retVal(15) = 1 'ON
        ElseIf WeeklySchedule > 0 And WeeklySchedule < 32 Then
            retVal(15) = CByte(WeeklySchedule + 1) 'Week 1-31
        Else
            retVal(15) = 0 'OFF
        End If

        ' Only HITAG1 maps SpecialFunction to a flag byte. Every other type always writes &H1F,
        ' whatever SpecialFunction holds.
        If TransponderType = TransponderType.HITAG1 Then
            Select Case SpecialFunction
                Case 0
                    retVal(16) = &H1F
                Case &H80
                    retVal(16) = &H8F
                Case &H40
                    retVal(16) = &HCF
            End Select
        Else
            retVal(16) = &H1F
            '0 = keine Sonderfunktion
            '0x80 = Schlüsselschalter
            '0x40 = Einlernen der 2. Anlage
        End If

        retVal(17) = SPSBits

        Return retVal
    End Function

    ''' <summary>
    ''' Expects at least 19 bytes, since WeeklySchedule is read from index 18.
    ''' </summary>
    Public Sub FillFromBytes_ELS(ByVal buffer() As Byte)
        TransponderType = CType(buffer(0), TransponderType)
        ' A new 7-byte array is assigned so the length check passes. The loops then fill it
        ' through the getter, which returns the same array. Only 4 serial bytes exist in this
        ' layout, so the last 3 are zeroed.
        TransponderSerialNumber = New Byte(6) {}
        For i As Integer = 0 To 3
            TransponderSerialNumber(i) = buffer(1 + i)
        Next
        For i As Integer = 0 To 2
            TransponderSerialNumber(4 + i) = 0
        Next
        ' For &H80 on a non-HITAGS type, the mode is set to &HFF. Unrecognised mode bytes are kept
        ' as they are.
        Select Case buffer(5)
            Case &H80
                If TransponderType = TransponderType.HITAGS Then
                    TransponderMode = CByte(TransponderEncryptionMode.Pass)
                Else
                    TransponderMode = &HFF  'nicht ändern
                End If
            Case &HA0
                TransponderMode = CByte(TransponderEncryptionMode.Crypt)
            Case &H84
                TransponderMode = CByte(TransponderEncryptionMode.Pass)
            Case Else
                TransponderMode = buffer(5)
        End Select

        ' Dates are stored as day, month, years after 2000, hour and minute. All-FF fields mean
        ' the default date. Out-of-range fields make the Date constructor throw, so a malformed
        ' record aborts the fill partway through.
        If buffer(6) = &HFF And buffer(7) = &HFF And buffer(8) = &HFF And buffer(9) = &HFF And buffer(10) = &HFF Then
            ValidFrom = #1/1/2000#
        Else
            ValidFrom = New Date(2000 + buffer(8), buffer(7), buffer(6), buffer(9), buffer(10), 0)
        End If
        ' Besides all-FF, one further fixed byte pattern is also read as the default end date.
        If buffer(11) = &HFF And buffer(12) = &HFF And buffer(13) = &HFF And buffer(14) = &HFF And buffer(15) = &HFF Then
            ValidTo = #12/31/2099 11:50:00 PM#
        ElseIf buffer(11) = &H1F And buffer(12) = &HC And buffer(13) = &H28 And buffer(14) = &H17 And buffer(15) = &H32 Then
            'gibts noch in manchen alten Sätzen...
            ValidTo = #12/31/2099 11:50:00 PM#
        Else
            ValidTo = New Date(2000 + buffer(13), buffer(12), buffer(11), buffer(14), buffer(15), 0)
        End If

        ' In this layout, SPSBits comes before WeeklySchedule, unlike the order in the 18-byte
        ' layout.
        SpecialFunction = buffer(16)
        SPSBits = buffer(17)
        WeeklySchedule = buffer(18)
        SPSByte2 = 0
        SPSByte3 = 0
    End Sub

    ''' <summary>
    ''' Reads the 18-byte layout produced by GetAsByteArray, including the full 7-byte serial.
    ''' </summary>
    Public Sub FillFromBytes_Mifare(ByVal buffer() As Byte)
        TransponderType = CType(buffer(0), TransponderType)
        TransponderSerialNumber = New Byte(6) {}
        For i As Integer = 0 To 6
            TransponderSerialNumber(i) = buffer(1 + i)
        Next
        Select Case buffer(8)
            Case &H80
                If TransponderType = TransponderType.HITAGS Then
                    TransponderMode = CByte(TransponderEncryptionMode.Pass)
                Else
                    TransponderMode = &HFF  'nicht ändern
                End If
                TransponderMode = &HFF  'nicht ändern
            Case &HA0
                TransponderMode = CByte(TransponderEncryptionMode.Crypt)
            Case &H84
                TransponderMode = CByte(TransponderEncryptionMode.Pass)
            Case Else
                TransponderMode = buffer(8)
        End Select
        ' Both dates are reset to their defaults first. A decoded time replaces a default only
        ' when it lies strictly between the current bounds. For example, t = 0 decodes to
        ' 1/1/1970, so the default is kept. The end time is checked against the start time that
        ' may just have been set, so an end time not later than the start is dropped.
        ValidFrom = #1/1/2000#
        ValidTo = #12/31/2099 11:50:00 PM#
        Dim t As Integer = ByteArrayLoHiToInteger(buffer, 9, 3)
        Dim dt As New DateTime(1970, 1, 1, 0, 0, 0)
        dt = dt.AddMinutes(t * 5)
        If dt > ValidFrom AndAlso dt < ValidTo Then
            ValidFrom = dt
        End If
        t = ByteArrayLoHiToInteger(buffer, 12, 3)
        dt = New DateTime(1970, 1, 1, 0, 0, 0)
        dt = dt.AddMinutes(t * 5)
        If dt > ValidFrom AndAlso dt < ValidTo Then
            ValidTo = dt
        End If

        ' &HFF is not produced by GetAsByteArray but is read as 32. Values 0, 33 to 254, and 1
        ' with non-default dates are kept unchanged.
        WeeklySchedule = buffer(15)
        If WeeklySchedule = &HFF Then
            WeeklySchedule = 32
        ElseIf WeeklySchedule = 1 And ValidFrom = #1/1/2000# And ValidTo = #12/31/2099 11:50:00 PM# Then
            WeeklySchedule = 32
        ElseIf WeeklySchedule >= 2 And WeeklySchedule <= 32 Then
            WeeklySchedule = CByte(WeeklySchedule - 1) 'Week 1-31
        End If


        ' Reverses the HITAG1 mapping. Any other byte leaves SpecialFunction at its previous
        ' value.
        Select Case buffer(16)
            Case &H1F
                SpecialFunction = 0
            Case &HCF
                SpecialFunction = 64
            Case &H8F
                SpecialFunction = 128
        End Select
        SPSBits = buffer(17)

        SPSByte2 = 0
        SPSByte3 = 0
    End Sub
End Class
