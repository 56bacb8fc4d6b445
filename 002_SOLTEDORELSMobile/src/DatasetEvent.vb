' Holds one device event record and converts it between several encodings: a 20-byte layout with a
' seconds-since-1970 timestamp, an 11-character string with a bit-packed date, and the ELS and
' Mifare byte buffers that the two FillFromBytes methods decode. Both fill methods write through
' the public properties, so every timestamp passes the DateTime setter's ToLocalTime and every
' serial passes the 7-byte length check. TransponderSerialNumber must be set before GetAsByteArray
' or GetAsCharString is called.
Imports DLL_DECLARES
Imports Converter

Public Class DatasetEvent

    Private _EventCode As Byte
    Private _Eventinfo As Byte
    Private _DateTime As Date
    Private _EventType As Byte
    Private _TransponderSerialNumber As Byte()
    Private _EventNumber As Long

    Public Property EventCode() As Byte
        Get
            Return _EventCode
        End Get
        Set(ByVal value As Byte)
            _EventCode = value
        End Set
    End Property

    Public Property EventInfo() As Byte
        Get
            Return _Eventinfo
        End Get
        Set(ByVal value As Byte)
            _Eventinfo = value
        End Set
    End Property

    Public Property DateTime() As Date
        Get
            Return _DateTime
        End Get
        Set(ByVal value As Date)
            ' ToLocalTime treats a Date of unspecified kind, like the one built in FillFromBytes_Mifare,
            ' as UTC and shifts it.
            _DateTime = value.ToLocalTime
        End Set
    End Property

    Public Property EventType() As Byte
        Get
            Return _EventType
        End Get
        Set(ByVal value As Byte)
            _EventType = value
        End Set
    End Property

    Public Property TransponderSerialNumber() As Byte()
        Get
            Return _TransponderSerialNumber
        End Get
        Set(ByVal value As Byte())
            ' Every serial must be exactly 7 bytes and Err.Raise(5) raises a run-time error for
            ' any other length, which is why both fill methods allocate a 7-byte array even when
            ' fewer bytes are copied.
            If value.Length <> 7 Then
                Err.Raise(5)
            End If
            _TransponderSerialNumber = value
        End Set
    End Property

    Public Property EventNumber() As Long
        Get
            Return _EventNumber
        End Get
        Set(ByVal value As Long)
            _EventNumber = value
        End Set
    End Property

    Public Function GetAsByteArray() As Byte()
        ' The 20 bytes are laid out as 0 code, 1 info, 2-5 seconds since 1970 low byte first, 6
        ' type, 7-13 serial and 14-17 event number low byte first, while 18 and 19 stay zero;
        ' FillFromBytes_Mifare reads positions 0-13 the same way.
        Dim buffer(19) As Byte
        Dim temp() As Byte
        Dim i As Integer
        buffer(0) = EventCode
        buffer(1) = EventInfo
        temp = LongToByteArrayLoHi(MifareProtocol.GetSecondsSince1970(DateTime), 4)
        For i = 0 To 3
            buffer(2 + i) = temp(i)
        Next i
        buffer(6) = EventType
        ' temp is reused here only after the timestamp bytes have already been copied out of it.
        temp = LongToByteArrayLoHi(EventNumber, 4)
        For i = 0 To 6
            buffer(7 + i) = TransponderSerialNumber(i)
        Next i
        For i = 0 To 3
            buffer(14 + i) = temp(i)
        Next i
        Return buffer
    End Function

    Public Sub FillFromDatabase()

    End Sub

    Function GetAsCharString() As String
        Dim s As String
        s = New String(dllChr(0), 11)
        ' The date fills four characters as day in 5 bits, month in 4 (its lowest bit carried into
        ' the next character), year minus 2000 in 6, hour in 5, minute in 6 and second in 6, the
        ' layout FillFromBytes_ELS unpacks; only the first four serial bytes are written and
        ' EventInfo goes last.
        s = "" & ChrW(EventCode) & ChrW(lshft(DateTime.Day, 3) Xor rshft(DateTime.Month, 1)) & _
         ChrW(lshft(DateTime.Month, 7) Xor lshft(DateTime.Year - 2000, 1) Xor rshft(DateTime.Hour, 4)) & _
              ChrW(lshft(DateTime.Hour, 4) Xor rshft(DateTime.Minute, 2)) & _
               ChrW(lshft(DateTime.Minute, 6) Xor CByte(DateTime.Second)) & _
                ChrW(EventType) & _
                 ChrW(TransponderSerialNumber(0)) & _
                  ChrW(TransponderSerialNumber(1)) & _
                   ChrW(TransponderSerialNumber(2)) & _
                    ChrW(TransponderSerialNumber(3)) & _
                     ChrW(EventInfo)
        Return s
    End Function

    Public Sub FillFromBytes_ELS(ByVal buffer As Byte())
        Dim SerNo(6) As Byte
        Dim b1 As Byte = 0 'year
        Dim b2 As Byte = 0 'day
        Dim b3 As Byte = 0 'month
        Dim b4 As Byte = 0 'hour
        Dim b5 As Byte = 0 'minute
        Dim b6 As Byte = 0 'second
        EventCode = buffer(0)
        b2 = rshft(buffer(1), 3)
        ' Because Or binds tighter than Xor, x Or mask Xor mask keeps only the bits outside the
        ' mask; for example buffer(1)=123 and buffer(2)=46 give day 15, month 6 (three bits here
        ' plus the top bit of buffer(2)) and year 23.
        b3 = lshft(buffer(1) Or &HF8 Xor &HF8, 1) Xor rshft(buffer(2), 7)
        b1 = rshft(buffer(2) Or &H80 Xor &H80, 1)
        b4 = lshft(buffer(2) Or &HFE Xor &HFE, 4) Xor rshft(buffer(3), 4)
        b5 = lshft(buffer(3) Or &HF0 Xor &HF0, 2) Xor rshft(buffer(4), 6)
        b6 = buffer(4) Or &HC0 Xor &HC0

        ' The year can only be 2000 to 2063, and a field out of range such as month 0 makes the
        ' Date constructor throw; the Local kind leaves the setter's ToLocalTime with nothing to
        ' shift.
        DateTime = New Date(2000 + b1, b3, b2, b4, b5, b6, DateTimeKind.Local)
        EventType = buffer(5)

        ' Only four serial bytes come from the ELS buffer and the last three stay zero; EventInfo
        ' is not set here, so it keeps any earlier value.
        For i = 0 To 3
            SerNo(i) = buffer(6 + i)
        Next i

        TransponderSerialNumber = SerNo
        ' Bytes 10-13 hold the event number, so the buffer needs at least 14 bytes.
        EventNumber = ByteArrayLoLong(buffer, 10, 4)

    End Sub

    Public Sub FillFromBytes_Mifare(ByVal deviceEventNumber As Long, ByVal buffer As Byte(), ByVal devType As String)
        Dim SerNo(6) As Byte

        EventCode = buffer(0)
        EventInfo = buffer(1)

        ' Bytes 2-5 hold seconds since 1970, low byte first.
        Dim referenceDate As New Date(1970, 1, 1, 0, 0, 0)
        DateTime = referenceDate.AddSeconds(ByteArrayLoHiToInteger(buffer, 2, 4))

        EventType = buffer(6)
        For i = 0 To 6
            SerNo(i) = buffer(7 + i)
        Next

        Select Case EventCode
            ' For codes outside this list on the listed device types, event info 1, 2 or 3 adds
            ' 64, 128 or 192 to the type, so type 5 with info 2 becomes 133, and a sum above 255
            ' overflows when stored in the Byte property.
            Case &H64, &HC6, &HE7 To &HEA, &HEC
                'not affected
            Case Else
                'affected event codes
                'for device types 26, 2E, 2F, 4D, 4F with event info 1,2,3 only the event type changes
                If (devType = "26" Or devType = "2E" Or devType = "2F" Or _
                        devType = "4D" Or devType = "4F") And buffer(1) < 4 Then _
                    EventType = EventType + buffer(1) * 64
        End Select

        TransponderSerialNumber = SerNo
        ' The event number comes from the caller, not from buffer bytes 14-17.
        EventNumber = deviceEventNumber

    End Sub

End Class
