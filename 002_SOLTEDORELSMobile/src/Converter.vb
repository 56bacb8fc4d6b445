Option Explicit On

Public Module Converter


#Region "IntegerToByteArrayLoHi and ByteArrayLoHiToInteger (for StartTime, StopTime, Start, End...) (OK)"

    ''' <summary>
    ''' Converts the value of the specified 32-bit signed integer into a byte array, with LowByte first order.
    ''' </summary>
    ''' <returns>Returns an array of bytes which contains the information of the specified value.</returns>
    ''' <remarks>Array length must be >= 4</remarks>
    Public Function IntegerToByteArrayLoHi(ByVal value As Integer, ByVal ArrayLength As Integer) As Byte()
        Dim Retorno As Byte()
        Dim StrTemp As String
        Dim I As Integer

        ' Index ArrayLength - 1 holds the highest byte and index 0 the lowest.
        ReDim Retorno(0 To ArrayLength - 1)

        ' Two zeros per byte of padding let Right always cut a full-width string, even for small
        ' values.
        StrTemp = ""
        For I = 0 To ArrayLength - 1
            StrTemp = StrTemp & "00"
        Next

        ' Only the lowest ArrayLength * 2 hex digits survive, so higher bytes of value are
        ' dropped. Example: 258 with length 4 gives "00000102".
        StrTemp = Microsoft.VisualBasic.Strings.Right(StrTemp & Conversion.Hex(value), ArrayLength * 2)

        For I = 0 To ArrayLength - 1
            Retorno(ArrayLength - 1 - I) = CByte("&H" & Microsoft.VisualBasic.Strings.Mid(StrTemp, 1 + (I * 2), 2))
        Next

        Return Retorno
    End Function

    ''' <summary>
    ''' Converts a specified number of 8-bit unsigned bytes from specified positions in a byte array into a 32-bit signed integer data type.
    ''' </summary>
    Public Function ByteArrayLoHiToInteger(ByVal value As Byte(), ByVal startIndex As Integer, ByVal length As Integer) As Integer
        Dim Retorno As Integer = 0
        Dim bit As Integer

        ' The byte at startIndex has weight 2^0. Example: {02, 01} gives 2 + 1 * 256 = 258.
        For I = length - 1 To 0 Step -1
            bit = I * 8
            Retorno = Retorno Or (CInt(value(startIndex + I)) << bit)
        Next

        Return Retorno
    End Function

#End Region

    ''' <summary>
    ''' Return the UID of the ELSMobile transponder as an integer.
    ''' </summary>
    ''' <param name="value">A MSB byte array used to deliver the UID value</param>
    ''' <returns>Returns a decimal value of the UID</returns>
    Public Function GetELSMobileTransponderUID(ByVal value As Byte()) As Integer
        Dim valueChar As String = ""

        ' Only the first four bytes are read, and value(0) supplies the leading digits.
        For I As Integer = 0 To 3
            valueChar &= hex0(value(I), 2)
        Next

        Return valHexStrI(valueChar)
    End Function

    ''' <summary>
    ''' Parse a UID of the ELSMobile transponder to a 7-byte-MSB array.
    ''' </summary>
    ''' <param name="value">UID as a Integer</param>
    ''' <returns>Byte array of 7 bytes length (MSB)</returns>
    Public Function GetELSMobileTransponderUIDAsByteArray(ByVal value As Integer) As Byte()
        Dim valueSys54 As String
        Dim valueByte As String
        Dim byteArrayReturn(6) As Byte

        ' The appended "000000" supplies trailing digits. The loop reads seven two-digit pairs
        ' from the start of this string.
        valueSys54 = format4HexBytes(value) & "000000"

        For I As Integer = 0 To 6
            valueByte = "&H" & Mid(valueSys54, 1 + (I * 2), 2)
            byteArrayReturn(I) = CByte(valueByte)
        Next

        Return byteArrayReturn
    End Function

#Region "LongToByteArrayLoHi and ByteArrayLoHiToLong (for EntryCounter, BufStart, BufEnd, TransponderID...) (OK)"


    ''' <summary>
    ''' Converts the value of the specified 64-bit signed integer into a byte array, with LowByte first order. 
    ''' </summary>
    ''' <returns>Returns an array of bytes which contains the information of the specified value.</returns>
    ''' <remarks>Array length must be >= 4</remarks>
    Public Function LongToByteArrayLoHi(ByVal value As Long, ByVal ArrayLength As Integer) As Byte()
        Dim Retorno As Byte()
        Dim StrTemp As String
        Dim I As Integer

        ReDim Retorno(0 To ArrayLength - 1)

        StrTemp = ""
        For I = 0 To ArrayLength - 1
            StrTemp = StrTemp & "00"
        Next

        ' Hex of a negative Long yields its two's-complement digits, which are then cut to
        ' ArrayLength bytes like any other value.
        StrTemp = Microsoft.VisualBasic.Strings.Right(StrTemp & Conversion.Hex(value), ArrayLength * 2)

        For I = 0 To ArrayLength - 1
            Retorno(ArrayLength - 1 - I) = CByte("&H" & Microsoft.VisualBasic.Strings.Mid(StrTemp, 1 + (I * 2), 2))
        Next

        Return Retorno
    End Function

    ''' <summary>
    ''' Converts a specified number of 8-bit unsigned bytes from specified positions in a byte array into a 64-bit signed integer data type.
    ''' </summary>
    Public Function ByteArrayLoHiToLong(ByVal value As Byte(), ByVal startIndex As Integer, ByVal length As Integer) As Long
        Dim strTemp As String = "&H"

        ' The highest index is appended first, so the last byte read becomes the most significant
        ' part of the number.
        For I = length - 1 To 0 Step -1
            strTemp &= hex0(value(startIndex + I), 2)
        Next

        Return CLng(strTemp)
    End Function

    ''' <summary>
    ''' Converts a specified number of 8-bit unsigned bytes from specified positions in a byte array into a 64-bit signed integer data type.
    ''' </summary>
    Public Function ByteArrayLoLong(ByVal value As Byte(), ByVal startIndex As Integer, ByVal length As Integer) As Long
        Dim strTemp As String = "&H"

        ' Unlike ByteArrayLoHiToLong, bytes are taken in array order, so the first byte is the
        ' most significant.
        For I = 0 To length - 1
            strTemp &= hex0(value(startIndex + I), 2)
        Next

        Return CLng(strTemp)
    End Function

#End Region

    ''' <summary>
    ''' Shift bit to the left of the Input value
    ''' </summary>
    ''' <param name="value">Input Value</param>
    ''' <param name="shifts">Number of shifts</param>
    ''' <returns>Returns the byte result</returns>
    Public Function lshft(ByVal value As Byte, ByVal shifts As Byte) As Byte
        ' The product can exceed one byte. Keeping the last two hex digits drops bits shifted past
        ' bit 7. Example: &HC0 shifted by 1 is 384 = "180", which becomes &H80.
        Dim tempInt As Integer = value * CInt(2 ^ shifts)
        lshft = CByte("&H" & Right(Hex(tempInt), 2))
    End Function

    ''' <summary>
    ''' Shift bit to the right of the input value.
    ''' </summary>
    ''' <param name="value">Value to shift</param>
    ''' <param name="shifts">Shift bits</param>
    ''' <returns>Returns the shifted value</returns>
    Public Function rshft(ByVal value As Byte, ByVal shifts As Byte) As Byte
        If value = 0 Then rshft = 0
        ' Integer division truncates. Example: 240 shifted right by 4 is 240 \ 16 = 15.
        rshft = value \ CByte(2 ^ shifts)
    End Function

#Region "GetBytesFromASCIISting, GetBytesFromHexSting (OK)"


    ''' <summary>
    ''' Get a array of bytes from a string of values (Encode to ASCII)
    ''' </summary>
    Public Function GetBytesFromASCIISting(ByVal asciiString As String) As Byte()
        Dim bytesArr(asciiString.Length - 1) As Byte

        For I As Integer = 0 To bytesArr.Length - 1
            ' Each character becomes one byte, so its code must be 0 to 255 or CByte throws.
            bytesArr(I) = CByte(Asc(asciiString.Substring(I, 1)))
        Next

        Return bytesArr
    End Function

    ''' <summary>
    ''' Get an Array of bytes from a string of Hex numbers. e.g. "06FF220A0D3E"
    ''' </summary>
    ''' <param name="hexString">String of Hex numbers. e.g. "06FF220A0D3E"</param>
    Public Function GetBytesFromHexSting(ByVal hexString As String) As Byte()
        ' Two characters make one byte. "06FF220A0D3E" gives six bytes, {06, FF, 22, 0A, 0D, 3E}.
        Dim bytesArr(hexString.Length \ 2 - 1) As Byte

        For I As Integer = 0 To bytesArr.Length - 1
            bytesArr(I) = CByte("&H" & hexString.Substring(I * 2, 2))
        Next

        Return bytesArr
    End Function

#End Region

End Module
