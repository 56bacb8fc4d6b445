' Holds the configuration of one device and converts it to and from a fixed-position byte string.
' The layout of that string depends on the device type. The constructor sets DeviceType first and
' gives every field a default. Parse then reads the string into the fields, and ToString writes
' them back into a 36-position template; both pick one of five layouts by comparing DeviceType.
' Single-byte fields take one position, while IDs, serial numbers and the password span two to
' four positions, most significant byte first, written through ReplaceAtPosition. Eight module
' values are packed two per byte as nibbles, shared by the Modul properties and the On/Off-S
' layout.
Imports SOLTEDOR.ELS
Imports SOLTEDOR.ELS.LineTransceiver
Imports SOLTEDOR.ELS.Mobile.Objects
Namespace Objects

    Public Class DeviceInfo

        ''' <summary>
        ''' Mask for the low nibble of a packed module byte; the odd-numbered Modul properties read
        ''' through it.
        ''' </summary>
        Const F As Byte = &HFS
        ''' <summary>
        ''' Mask for the high nibble; the even-numbered Modul properties read through it and shift
        ''' the result down by 4, so a stored 0x53 gives 5.
        ''' </summary>
        Const F0 As Byte = &HF0S

        ''' <summary>
        ''' Backing stores for the properties below. The Integer fields hold values that take two,
        ''' three or four positions in the byte string; the Byte fields each take one position.
        ''' </summary>
        Private areaIDValue As Integer
        Private batteryLevelValue As Byte
        Private couplingTimeValue As Byte
        Private dbModeValue As Byte
        Private devcieTypeValue As Byte
        Private deviceIDValue As Integer
        Private eepromTypeValue As Byte
        Private freeDoorTZValue As Byte
        Private lowPowerModeValue As Byte
        ''' <summary>
        ''' Each of these four bytes packs two module values: the odd-numbered one in bits 0-3 and
        ''' the even-numbered one in bits 4-7. Parse and ToString move them as whole bytes in the
        ''' On/Off-S layout.
        ''' </summary>
        Private module1And2Value As Byte
        Private module3And4Value As Byte
        Private module5And6Value As Byte
        Private module7And8Value As Byte
        Private objectIDValue As Integer
        Private objectPasswordValue As Integer
        Private overrideTZ0Value As Byte
        Private overrideTZ1Value As Byte
        Private sFctTZValue As Byte
        Private reader1DeviceTypeValue As Byte
        Private reader1SerialNumberValue As Integer
        Private reader2DeviceTypeValue As Byte
        Private reader2SerialNumberValue As Integer
        Private reader3DeviceTypeValue As Byte
        Private reader3SerialNumberValue As Integer
        Private readerCountValue As Byte
        Private specialFunctionValue As Byte

        ''' <summary>
        ''' DeviceType is assigned before the defaults, because Parse and ToString read it on every
        ''' call to choose the layout. DeviceID and ObjectID (three bytes) and AreaID (two bytes)
        ''' get all bits set, and ObjectPassword gets -1, which is all four bytes set. So an object
        ''' that was never parsed serializes those fields as 0xFF bytes, while CouplingTime starts
        ''' at 5 and the rest at 0.
        ''' </summary>
        Public Sub New(ByVal deviceType As Byte)
            Me.DeviceType = deviceType
            ' The Modul setters each read their partner nibble before writing, so assigning them
            ' one after another from 1 to 8 leaves all four packed bytes at 0.
            Me.CouplingTime = &H5S : Me.FreeDoorTZ = 0 : Me.BatteryLevel = 0 : Me.ReaderCount = 0 : Me.Modul1 = 0 : Me.Modul2 = 0 : Me.Modul3 = 0 : Me.Modul4 = 0 : Me.Modul5 = 0 : Me.Modul6 = 0 : Me.Modul7 = 0 : Me.Modul8 = 0 _
            : Me.DeviceID = &HFFFFFF : Me.AreaID = &HFFFF : Me.DBMode = 0 : Me.ObjectID = &HFFFFFF : Me.ObjectPassword = -1 _
            : Me.EEPROMType = &H0 : Me.SpecialFunction = &H0 : Me.OverrideTZ0 = 0 : Me.OverrideTZ1 = 0 : Me.LowPowerMode = 0 _
            : Me.Reader1DeviceType = 0 : Me.Reader1SerialNumber = 0 : Me.Reader2DeviceType = 0 : Me.Reader2SerialNumber = 0 : Me.Reader3DeviceType = 0 : Me.Reader3SerialNumber = 0
        End Sub

        ''' <summary>
        ''' Writes value as length bytes starting at startPos, most significant byte first, and
        ''' returns the string. Hex gives uppercase digits without leading zeros, so they are
        ''' left-padded to length*2 digits, and each pair is then parsed back to a byte. Example:
        ''' value 0x1234 with length 3 becomes "001234" and writes 0x00, 0x12, 0x34 at startPos,
        ''' startPos+1 and startPos+2.
        ''' </summary>
        Private Function ReplaceAtPosition(ByVal inString As String, ByVal startPos As Integer, ByVal length As Integer, ByVal value As Integer) As String
            Dim index As Integer = 0
            ' For a negative Integer, Hex returns eight two's-complement digits, so -1 with length
            ' 4 writes four 0xFF bytes, which Parse reads back as -1.
            Dim hexString As String = Hex(value)
            ' Nothing is trimmed here: a value that needs more than length*2 digits keeps all of
            ' them, and the loop below writes only the leading length*2 digits.
            While hexString.Length < (length * 2)
                hexString = "0" & hexString
            End While

            ' index counts digit pairs within hexString while i walks the target positions, so
            ' both advance together once per byte.
            For i As Integer = startPos To startPos + length - 1
                DLL_DECLARES.dllSetMID(inString, i, System.Convert.ToByte(hexString.Substring(index * 2, 2), 16))
                index += 1
            Next
            ' Callers reassign their string from this return value, which keeps the chain of
            ' writes in ToString on one string.
            Return inString
        End Function

        ''' <summary>
        ''' Reads fields from value at fixed positions chosen by DeviceType, so DeviceType must be
        ''' set before the call. Single bytes are taken with dllMID. Multi-byte numbers are built
        ''' from the hex0 text of each byte, joined most significant first and parsed with
        ''' Convert.ToInt32 in base 16. A device type that matches no branch leaves every field
        ''' unchanged, and the function returns True in every case that reaches the end.
        ''' </summary>
        Public Function Parse(ByVal value As String) As Boolean
            ' On/Off-S layout: EEPROM type and reader count at 1-2, four packed module bytes at
            ' 3-6, coupling time and free-door value at 10-11, device ID at 16-18 and area ID at
            ' 19-20.
            If Me.DeviceType = &H15S Then 'On/Off-S

                Me.EEPROMType = DLL_DECLARES.dllMID(value, 1)
                Me.ReaderCount = DLL_DECLARES.dllMID(value, 2)
                ' The packed module bytes are stored whole, bypassing the Modul setters, so both
                ' nibbles of each byte are kept exactly as received.
                Me.module1And2Value = DLL_DECLARES.dllMID(value, 3)
                Me.module3And4Value = DLL_DECLARES.dllMID(value, 4)
                Me.module5And6Value = DLL_DECLARES.dllMID(value, 5)
                Me.module7And8Value = DLL_DECLARES.dllMID(value, 6)
                Dim i7 As Byte = DLL_DECLARES.dllMID(value, 7)
                Dim i8 As Byte = DLL_DECLARES.dllMID(value, 8)
                Dim i9 As Byte = DLL_DECLARES.dllMID(value, 9)
                Me.CouplingTime = DLL_DECLARES.dllMID(value, 10)
                Me.FreeDoorTZ = DLL_DECLARES.dllMID(value, 11)
                Dim i12 As Byte = DLL_DECLARES.dllMID(value, 12)
                Dim i13 As Byte = DLL_DECLARES.dllMID(value, 13)
                Dim i14 As Byte = DLL_DECLARES.dllMID(value, 14)
                Dim i15 As Byte = DLL_DECLARES.dllMID(value, 15)

                ' Three bytes joined most significant first: bytes 0x01, 0x02 and 0x03 give
                ' "010203", which parses to 66051.
                Me.DeviceID = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 16), 2) & hex0(DLL_DECLARES.dllMID(value, 17), 2) & hex0(DLL_DECLARES.dllMID(value, 18), 2), 16)
                Me.AreaID = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 19), 2) & hex0(DLL_DECLARES.dllMID(value, 20), 2), 16)

            ElseIf Me.DeviceType = &H32S Or Me.DeviceType = &H34 Then 'Heating-Manager

                ' Heating-Manager layout (types 0x32 and 0x34): EEPROM type and reader count
                ' first, then three readers of five bytes each (a type byte plus a four-byte
                ' serial) at 3-17, device ID at 18-20 and area ID at 21-22.
                Me.EEPROMType = DLL_DECLARES.dllMID(value, 1)
                Me.ReaderCount = DLL_DECLARES.dllMID(value, 2)
                Me.Reader1DeviceType = DLL_DECLARES.dllMID(value, 3)
                ' Four bytes fill the whole Integer. A first byte of 0x80 or higher gives a
                ' negative serial number, because Convert.ToInt32 with base 16 reads eight digits
                ' as two's complement.
                Me.Reader1SerialNumber = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 4), 2) & hex0(DLL_DECLARES.dllMID(value, 5), 2) & hex0(DLL_DECLARES.dllMID(value, 6), 2) & hex0(DLL_DECLARES.dllMID(value, 7), 2), 16)
                Me.Reader2DeviceType = DLL_DECLARES.dllMID(value, 8)
                Me.Reader2SerialNumber = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 9), 2) & hex0(DLL_DECLARES.dllMID(value, 10), 2) & hex0(DLL_DECLARES.dllMID(value, 11), 2) & hex0(DLL_DECLARES.dllMID(value, 12), 2), 16)
                Me.Reader3DeviceType = DLL_DECLARES.dllMID(value, 13)
                Me.Reader3SerialNumber = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 14), 2) & hex0(DLL_DECLARES.dllMID(value, 15), 2) & hex0(DLL_DECLARES.dllMID(value, 16), 2) & hex0(DLL_DECLARES.dllMID(value, 17), 2), 16)
                Me.DeviceID = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 18), 2) & hex0(DLL_DECLARES.dllMID(value, 19), 2) & hex0(DLL_DECLARES.dllMID(value, 20), 2), 16)
                Me.AreaID = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 21), 2) & hex0(DLL_DECLARES.dllMID(value, 22), 2), 16)

            ElseIf Me.DeviceType = &H40S Or Me.DeviceType = &H41S Or Me.DeviceType = &H47S Or Me.DeviceType = &H48S Or _
                   Me.DeviceType = &H53S Or Me.DeviceType = &H49 Or Me.DeviceType = &H21 Or Me.DeviceType = &H22 Or _
                   Me.DeviceType = &H4B Or Me.DeviceType = &H4D Or Me.DeviceType = &H4F Or Me.DeviceType = &H28 Or Me.DeviceType = &H29 Then 'Actors + Sensors

                ' Actor and sensor layout, using all 36 positions: DB mode at 1, object ID 2-4,
                ' device ID 5-7, area ID 8-9, single-byte settings 10-12, password 13-16, then
                ' override, low-power, battery and reader-count bytes 17-21, then three five-byte
                ' reader entries at 22-36.
                Me.DBMode = DLL_DECLARES.dllMID(value, 1)

                Me.ObjectID = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 2), 2) & hex0(DLL_DECLARES.dllMID(value, 3), 2) & hex0(DLL_DECLARES.dllMID(value, 4), 2), 16)
                Me.DeviceID = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 5), 2) & hex0(DLL_DECLARES.dllMID(value, 6), 2) & hex0(DLL_DECLARES.dllMID(value, 7), 2), 16)
                Me.AreaID = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 8), 2) & hex0(DLL_DECLARES.dllMID(value, 9), 2), 16)

                Me.CouplingTime = DLL_DECLARES.dllMID(value, 10)
                Me.FreeDoorTZ = DLL_DECLARES.dllMID(value, 11)
                Me.SpecialFunction = DLL_DECLARES.dllMID(value, 12)
                ' The password spans four bytes, so the default -1, which ToString writes as four
                ' 0xFF bytes, parses back to -1.
                Me.ObjectPassword = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 13), 2) & hex0(DLL_DECLARES.dllMID(value, 14), 2) & hex0(DLL_DECLARES.dllMID(value, 15), 2) & hex0(DLL_DECLARES.dllMID(value, 16), 2), 16)
                Me.OverrideTZ0 = DLL_DECLARES.dllMID(value, 17)
                Me.OverrideTZ1 = DLL_DECLARES.dllMID(value, 18)
                Me.LowPowerMode = DLL_DECLARES.dllMID(value, 19)
                Me.BatteryLevel = DLL_DECLARES.dllMID(value, 20)
                Me.ReaderCount = DLL_DECLARES.dllMID(value, 21)
                Me.Reader1DeviceType = DLL_DECLARES.dllMID(value, 22)
                Me.Reader1SerialNumber = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 23), 2) & hex0(DLL_DECLARES.dllMID(value, 24), 2) & hex0(DLL_DECLARES.dllMID(value, 25), 2) & hex0(DLL_DECLARES.dllMID(value, 26), 2), 16)
                Me.Reader2DeviceType = DLL_DECLARES.dllMID(value, 27)
                Me.Reader2SerialNumber = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 28), 2) & hex0(DLL_DECLARES.dllMID(value, 29), 2) & hex0(DLL_DECLARES.dllMID(value, 30), 2) & hex0(DLL_DECLARES.dllMID(value, 31), 2), 16)
                Me.Reader3DeviceType = DLL_DECLARES.dllMID(value, 32)
                Me.Reader3SerialNumber = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 33), 2) & hex0(DLL_DECLARES.dllMID(value, 34), 2) & hex0(DLL_DECLARES.dllMID(value, 35), 2) & hex0(DLL_DECLARES.dllMID(value, 36), 2), 16)

            ElseIf Me.DeviceType = &H36S Then '6-Tasten-Modul

                ' Layout for type 0x36: no settings bytes, only three five-byte reader entries at
                ' 1-15, then device ID at 16-18 and area ID at 19-20. ReaderCount keeps whatever
                ' value it had before.
                Me.Reader1DeviceType = DLL_DECLARES.dllMID(value, 1)
                Me.Reader1SerialNumber = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 2), 2) & hex0(DLL_DECLARES.dllMID(value, 3), 2) & hex0(DLL_DECLARES.dllMID(value, 4), 2) & hex0(DLL_DECLARES.dllMID(value, 5), 2), 16)
                Me.Reader2DeviceType = DLL_DECLARES.dllMID(value, 6)
                Me.Reader2SerialNumber = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 7), 2) & hex0(DLL_DECLARES.dllMID(value, 8), 2) & hex0(DLL_DECLARES.dllMID(value, 9), 2) & hex0(DLL_DECLARES.dllMID(value, 10), 2), 16)
                Me.Reader3DeviceType = DLL_DECLARES.dllMID(value, 11)
                Me.Reader3SerialNumber = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 12), 2) & hex0(DLL_DECLARES.dllMID(value, 13), 2) & hex0(DLL_DECLARES.dllMID(value, 14), 2) & hex0(DLL_DECLARES.dllMID(value, 15), 2), 16)
                Me.DeviceID = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 16), 2) & hex0(DLL_DECLARES.dllMID(value, 17), 2) & hex0(DLL_DECLARES.dllMID(value, 18), 2), 16)
                Me.AreaID = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 19), 2) & hex0(DLL_DECLARES.dllMID(value, 20), 2), 16)

            ElseIf Me.DeviceType = &H26S Then 'TableTrans

                ' The TableTrans layout matches the type 0x36 layout at 1-20 and adds coupling
                ' time, free-door value, special function, override and sFctTZ bytes at 21-25.
                Me.Reader1DeviceType = DLL_DECLARES.dllMID(value, 1)
                Me.Reader1SerialNumber = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 2), 2) & hex0(DLL_DECLARES.dllMID(value, 3), 2) & hex0(DLL_DECLARES.dllMID(value, 4), 2) & hex0(DLL_DECLARES.dllMID(value, 5), 2), 16)
                Me.Reader2DeviceType = DLL_DECLARES.dllMID(value, 6)
                Me.Reader2SerialNumber = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 7), 2) & hex0(DLL_DECLARES.dllMID(value, 8), 2) & hex0(DLL_DECLARES.dllMID(value, 9), 2) & hex0(DLL_DECLARES.dllMID(value, 10), 2), 16)
                Me.Reader3DeviceType = DLL_DECLARES.dllMID(value, 11)
                Me.Reader3SerialNumber = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 12), 2) & hex0(DLL_DECLARES.dllMID(value, 13), 2) & hex0(DLL_DECLARES.dllMID(value, 14), 2) & hex0(DLL_DECLARES.dllMID(value, 15), 2), 16)
                Me.DeviceID = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 16), 2) & hex0(DLL_DECLARES.dllMID(value, 17), 2) & hex0(DLL_DECLARES.dllMID(value, 18), 2), 16)
                Me.AreaID = System.Convert.ToInt32(hex0(DLL_DECLARES.dllMID(value, 19), 2) & hex0(DLL_DECLARES.dllMID(value, 20), 2), 16)
                Me.CouplingTime = DLL_DECLARES.dllMID(value, 21)
                Me.FreeDoorTZ = DLL_DECLARES.dllMID(value, 22)
                Me.SpecialFunction = DLL_DECLARES.dllMID(value, 23)
                Me.OverrideTZ0 = DLL_DECLARES.dllMID(value, 24)
                ' This layout has no second override byte, so any value left from an earlier parse
                ' or assignment is cleared.
                Me.OverrideTZ1 = 0
                Me.sFctTZ = DLL_DECLARES.dllMID(value, 25)

                ' The reader count is not stored in this layout; instead it is derived by counting
                ' reader slots whose type is neither 0 nor 255. Example: reader types 0x10, 0 and
                ' 255 give a count of 1.
                Me.ReaderCount = 0
                If Me.Reader1DeviceType <> 0 AndAlso Me.Reader1DeviceType <> 255 Then Me.ReaderCount += 1
                If Me.Reader2DeviceType <> 0 AndAlso Me.Reader2DeviceType <> 255 Then Me.ReaderCount += 1
                If Me.Reader3DeviceType <> 0 AndAlso Me.Reader3DeviceType <> 255 Then Me.ReaderCount += 1

            End If

            Return True
        End Function

        ''' <summary>
        ''' Builds the byte string for the current DeviceType by overwriting positions of a
        ''' template, mirroring the positions Parse reads. Single bytes are written with dllSetMID
        ''' and multi-byte numbers with ReplaceAtPosition. Positions a layout does not use are
        ''' written as 0.
        ''' </summary>
        Public Overrides Function ToString() As String

            ' A template of one repeated filler character. Each branch below writes positions 1 to
            ' 36, so the filler survives only when DeviceType matches no branch, or beyond
            ' position 36.
            Dim value As String = "ÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿÿ"

            ' dllSetMID is called without using a return value, so these writes rely on it
            ' updating value in place, just as ReplaceAtPosition relies on it.
            If Me.DeviceType = &H15S Then 'On/Off-S

                DLL_DECLARES.dllSetMID(value, 1, Me.EEPROMType)
                DLL_DECLARES.dllSetMID(value, 2, Me.ReaderCount)
                DLL_DECLARES.dllSetMID(value, 3, Me.module1And2Value)
                DLL_DECLARES.dllSetMID(value, 4, Me.module3And4Value)
                DLL_DECLARES.dllSetMID(value, 5, Me.module5And6Value)
                DLL_DECLARES.dllSetMID(value, 6, Me.module7And8Value)
                ' Positions 7-9 and 12-15 are written as 0 whatever Parse read there.
                DLL_DECLARES.dllSetMID(value, 7, 0)
                DLL_DECLARES.dllSetMID(value, 8, 0)
                DLL_DECLARES.dllSetMID(value, 9, 0)
                DLL_DECLARES.dllSetMID(value, 10, Me.CouplingTime)
                DLL_DECLARES.dllSetMID(value, 11, Me.FreeDoorTZ)
                DLL_DECLARES.dllSetMID(value, 12, 0)
                DLL_DECLARES.dllSetMID(value, 13, 0)
                DLL_DECLARES.dllSetMID(value, 14, 0)
                DLL_DECLARES.dllSetMID(value, 15, 0)
                ' Example: DeviceID 0x0A0B0C lands as 0x0A, 0x0B and 0x0C at 16, 17 and 18; the
                ' default 0xFFFFFF gives three 0xFF bytes.
                value = ReplaceAtPosition(value, 16, 3, Me.DeviceID)
                value = ReplaceAtPosition(value, 19, 2, Me.AreaID)
                DLL_DECLARES.dllSetMID(value, 21, 0)
                DLL_DECLARES.dllSetMID(value, 22, 0)
                DLL_DECLARES.dllSetMID(value, 23, 0)
                DLL_DECLARES.dllSetMID(value, 24, 0)
                DLL_DECLARES.dllSetMID(value, 25, 0)
                DLL_DECLARES.dllSetMID(value, 26, 0)
                DLL_DECLARES.dllSetMID(value, 27, 0)
                DLL_DECLARES.dllSetMID(value, 28, 0)
                DLL_DECLARES.dllSetMID(value, 29, 0)
                DLL_DECLARES.dllSetMID(value, 30, 0)
                DLL_DECLARES.dllSetMID(value, 31, 0)
                DLL_DECLARES.dllSetMID(value, 32, 0)
                DLL_DECLARES.dllSetMID(value, 33, 0)
                DLL_DECLARES.dllSetMID(value, 34, 0)
                DLL_DECLARES.dllSetMID(value, 35, 0)
                DLL_DECLARES.dllSetMID(value, 36, 0)

            ElseIf Me.DeviceType = &H32S Or Me.DeviceType = &H34 Then 'Heating-Manager

                DLL_DECLARES.dllSetMID(value, 1, Me.EEPROMType)
                ' ReaderCount is written as stored; it is not recomputed from the reader types
                ' here.
                DLL_DECLARES.dllSetMID(value, 2, Me.ReaderCount)
                DLL_DECLARES.dllSetMID(value, 3, Me.Reader1DeviceType)
                ' Each serial number takes the four positions right after its type byte, so the
                ' three readers occupy 3-7, 8-12 and 13-17.
                value = ReplaceAtPosition(value, 4, 4, Me.Reader1SerialNumber)
                DLL_DECLARES.dllSetMID(value, 8, Me.Reader2DeviceType)
                value = ReplaceAtPosition(value, 9, 4, Me.Reader2SerialNumber)
                DLL_DECLARES.dllSetMID(value, 13, Me.Reader3DeviceType)
                value = ReplaceAtPosition(value, 14, 4, Me.Reader3SerialNumber)
                value = ReplaceAtPosition(value, 18, 3, Me.DeviceID)
                value = ReplaceAtPosition(value, 21, 2, Me.AreaID)
                DLL_DECLARES.dllSetMID(value, 23, 0)
                DLL_DECLARES.dllSetMID(value, 24, 0)
                DLL_DECLARES.dllSetMID(value, 25, 0)
                DLL_DECLARES.dllSetMID(value, 26, 0)
                DLL_DECLARES.dllSetMID(value, 27, 0)
                DLL_DECLARES.dllSetMID(value, 28, 0)
                DLL_DECLARES.dllSetMID(value, 29, 0)
                DLL_DECLARES.dllSetMID(value, 30, 0)
                DLL_DECLARES.dllSetMID(value, 31, 0)
                DLL_DECLARES.dllSetMID(value, 32, 0)
                DLL_DECLARES.dllSetMID(value, 33, 0)
                DLL_DECLARES.dllSetMID(value, 34, 0)
                DLL_DECLARES.dllSetMID(value, 35, 0)
                DLL_DECLARES.dllSetMID(value, 36, 0)

            ElseIf Me.DeviceType = &H40S Or Me.DeviceType = &H41S Or Me.DeviceType = &H47S Or Me.DeviceType = &H48S Or _
                   Me.DeviceType = &H53S Or Me.DeviceType = &H49 Or Me.DeviceType = &H21 Or Me.DeviceType = &H22 Or _
                   Me.DeviceType = &H4B Or Me.DeviceType = &H4D Or Me.DeviceType = &H4F Or Me.DeviceType = &H28 Or Me.DeviceType = &H29 Then 'Actors + Sensors

                ' These positions must stay in step with the matching Parse branch; moving one
                ' here without moving it there breaks the round trip between Parse and ToString.
                DLL_DECLARES.dllSetMID(value, 1, Me.DBMode)
                value = ReplaceAtPosition(value, 2, 3, Me.ObjectID)
                value = ReplaceAtPosition(value, 5, 3, Me.DeviceID)
                value = ReplaceAtPosition(value, 8, 2, Me.AreaID)
                DLL_DECLARES.dllSetMID(value, 10, Me.CouplingTime)
                DLL_DECLARES.dllSetMID(value, 11, Me.FreeDoorTZ)
                DLL_DECLARES.dllSetMID(value, 12, Me.SpecialFunction)
                ' A negative password such as the default -1 becomes FFFFFFFF and fills positions
                ' 13-16.
                value = ReplaceAtPosition(value, 13, 4, Me.ObjectPassword)
                DLL_DECLARES.dllSetMID(value, 17, Me.OverrideTZ0)
                DLL_DECLARES.dllSetMID(value, 18, Me.OverrideTZ1)
                DLL_DECLARES.dllSetMID(value, 19, Me.LowPowerMode)
                DLL_DECLARES.dllSetMID(value, 20, Me.BatteryLevel)
                ' ReaderCount is written as stored, independent of which reader slots hold a type.
                DLL_DECLARES.dllSetMID(value, 21, Me.ReaderCount)
                DLL_DECLARES.dllSetMID(value, 22, Me.Reader1DeviceType)
                value = ReplaceAtPosition(value, 23, 4, Me.Reader1SerialNumber)
                DLL_DECLARES.dllSetMID(value, 27, Me.Reader2DeviceType)
                value = ReplaceAtPosition(value, 28, 4, Me.Reader2SerialNumber)
                DLL_DECLARES.dllSetMID(value, 32, Me.Reader3DeviceType)
                value = ReplaceAtPosition(value, 33, 4, Me.Reader3SerialNumber)

            ElseIf Me.DeviceType = &H36S Then '6-Tasten-Modul

                ' For type 0x36 only the reader entries and the two IDs are stored; positions
                ' 21-36 are zero-filled.
                DLL_DECLARES.dllSetMID(value, 1, Me.Reader1DeviceType)
                value = ReplaceAtPosition(value, 2, 4, Me.Reader1SerialNumber)
                DLL_DECLARES.dllSetMID(value, 6, Me.Reader2DeviceType)
                value = ReplaceAtPosition(value, 7, 4, Me.Reader2SerialNumber)
                DLL_DECLARES.dllSetMID(value, 11, Me.Reader3DeviceType)
                value = ReplaceAtPosition(value, 12, 4, Me.Reader3SerialNumber)
                value = ReplaceAtPosition(value, 16, 3, Me.DeviceID)
                value = ReplaceAtPosition(value, 19, 2, Me.AreaID)
                DLL_DECLARES.dllSetMID(value, 21, 0)
                DLL_DECLARES.dllSetMID(value, 22, 0)
                DLL_DECLARES.dllSetMID(value, 23, 0)
                DLL_DECLARES.dllSetMID(value, 24, 0)
                DLL_DECLARES.dllSetMID(value, 25, 0)
                DLL_DECLARES.dllSetMID(value, 26, 0)
                DLL_DECLARES.dllSetMID(value, 27, 0)
                DLL_DECLARES.dllSetMID(value, 28, 0)
                DLL_DECLARES.dllSetMID(value, 29, 0)
                DLL_DECLARES.dllSetMID(value, 30, 0)
                DLL_DECLARES.dllSetMID(value, 31, 0)
                DLL_DECLARES.dllSetMID(value, 32, 0)
                DLL_DECLARES.dllSetMID(value, 33, 0)
                DLL_DECLARES.dllSetMID(value, 34, 0)
                DLL_DECLARES.dllSetMID(value, 35, 0)
                DLL_DECLARES.dllSetMID(value, 36, 0)

            ElseIf Me.DeviceType = &H26S Then 'TableTrans

                DLL_DECLARES.dllSetMID(value, 1, Me.Reader1DeviceType)
                value = ReplaceAtPosition(value, 2, 4, Me.Reader1SerialNumber)
                DLL_DECLARES.dllSetMID(value, 6, Me.Reader2DeviceType)
                value = ReplaceAtPosition(value, 7, 4, Me.Reader2SerialNumber)
                DLL_DECLARES.dllSetMID(value, 11, Me.Reader3DeviceType)
                value = ReplaceAtPosition(value, 12, 4, Me.Reader3SerialNumber)
                value = ReplaceAtPosition(value, 16, 3, Me.DeviceID)
                value = ReplaceAtPosition(value, 19, 2, Me.AreaID)
                ' The TableTrans settings follow the IDs directly at 21-25, in the order Parse
                ' reads them; OverrideTZ1 has no position here.
                DLL_DECLARES.dllSetMID(value, 21, Me.CouplingTime)
                DLL_DECLARES.dllSetMID(value, 22, Me.FreeDoorTZ)
                DLL_DECLARES.dllSetMID(value, 23, Me.SpecialFunction)
                DLL_DECLARES.dllSetMID(value, 24, Me.OverrideTZ0)
                DLL_DECLARES.dllSetMID(value, 25, Me.sFctTZ)
                ' From position 26 onward everything is zero-filled.
                DLL_DECLARES.dllSetMID(value, 26, 0) 'rs485
                DLL_DECLARES.dllSetMID(value, 27, 0)
                DLL_DECLARES.dllSetMID(value, 28, 0)
                DLL_DECLARES.dllSetMID(value, 29, 0)
                DLL_DECLARES.dllSetMID(value, 30, 0)
                DLL_DECLARES.dllSetMID(value, 31, 0)
                DLL_DECLARES.dllSetMID(value, 32, 0)
                DLL_DECLARES.dllSetMID(value, 33, 0)
                DLL_DECLARES.dllSetMID(value, 34, 0)
                DLL_DECLARES.dllSetMID(value, 35, 0)
                DLL_DECLARES.dllSetMID(value, 36, 0)

            End If

            Return value
        End Function

        ''' <summary>
        ''' Two bytes in every layout: positions 19-20 for On/Off-S, type 0x36 and TableTrans, 21-22
        ''' for Heating-Manager, and 8-9 for actors and sensors. The default 0xFFFF is the largest
        ''' two-byte value.
        ''' </summary>
        Public Property AreaID() As Integer
            Get
                Return Me.areaIDValue
            End Get
            Set(ByVal Value As Integer)
                Me.areaIDValue = Value
            End Set
        End Property

        ''' <summary>
        ''' Used only by the actor and sensor layout, at position 20.
        ''' </summary>
        Public Property BatteryLevel() As Byte
            Get
                Return Me.batteryLevelValue
            End Get
            Set(ByVal Value As Byte)
                Me.batteryLevelValue = value
            End Set
        End Property

        ''' <summary>
        ''' Position 10 for On/Off-S and for actors and sensors, 21 for TableTrans; defaults to 5.
        ''' </summary>
        Public Property CouplingTime() As Byte
            Get
                Return Me.couplingTimeValue
            End Get
            Set(ByVal Value As Byte)
                Me.couplingTimeValue = Value
            End Set
        End Property

        ''' <summary>
        ''' Used only by the actor and sensor layout, at position 1.
        ''' </summary>
        Public Property DBMode() As Byte
            Get
                Return Me.dbModeValue
            End Get
            Set(ByVal Value As Byte)
                Me.dbModeValue = Value
            End Set
        End Property

        ''' <summary>
        ''' Three bytes: 16-18 in the On/Off-S, type 0x36 and TableTrans layouts, 18-20 for
        ''' Heating-Manager, and 5-7 for actors and sensors.
        ''' </summary>
        Public Property DeviceID() As Integer
            Get
                Return Me.deviceIDValue
            End Get
            Set(ByVal Value As Integer)
                Me.deviceIDValue = value
            End Set
        End Property

        ''' <summary>
        ''' Not part of the byte string. Parse and ToString compare it against their type lists to
        ''' choose the layout, so changing it after parsing changes how the same fields are written.
        ''' </summary>
        Public Property DeviceType() As Byte
            Get
                Return Me.devcieTypeValue
            End Get
            Set(ByVal Value As Byte)
                Me.devcieTypeValue = value
            End Set
        End Property

        ''' <summary>
        ''' Position 1 in the On/Off-S and Heating-Manager layouts only.
        ''' </summary>
        Public Property EEPROMType() As Byte
            Get
                Return Me.eepromTypeValue
            End Get
            Set(ByVal Value As Byte)
                Me.eepromTypeValue = value
            End Set
        End Property

        ''' <summary>
        ''' Position 11 for On/Off-S and for actors and sensors, 22 for TableTrans.
        ''' </summary>
        Public Property FreeDoorTZ() As Byte
            Get
                Return Me.freeDoorTZValue
            End Get
            Set(ByVal Value As Byte)
                Me.freeDoorTZValue = value
            End Set
        End Property

        ''' <summary>
        ''' Used only by the actor and sensor layout, at position 19.
        ''' </summary>
        Public Property LowPowerMode() As Byte
            Get
                Return Me.lowPowerModeValue
            End Get
            Set(ByVal Value As Byte)
                Me.lowPowerModeValue = value
            End Set
        End Property

        ''' <summary>
        ''' Low nibble of the byte at position 3 of the On/Off-S layout. The getter masks off bits
        ''' 4-7. The setter ORs the new value with the current Modul2 shifted back into bits 4-7, so
        ''' that nibble survives. The new value is not masked, so a setting above 15 also sets upper
        ''' bits. Example: with Modul2 = 5, setting Modul1 to 3 stores 0x53.
        ''' </summary>
        Public Property Modul1() As Byte
            Get
                Return (F And module1And2Value)
            End Get
            Set(ByVal Value As Byte)
                Me.module1And2Value = value Or (Me.Modul2 << 4)
            End Set
        End Property

        ''' <summary>
        ''' High nibble of the same byte: with 0x53 stored, the getter returns 5. The setter keeps
        ''' Modul1 in bits 0-3 and shifts the new value into bits 4-7; the Byte shift drops anything
        ''' pushed past bit 7.
        ''' </summary>
        Public Property Modul2() As Byte
            Get
                Return (F0 And module1And2Value) >> 4
            End Get
            Set(ByVal Value As Byte)
                Me.module1And2Value = (Me.Modul1 Or (value << 4))
            End Set
        End Property

        ''' <summary>
        ''' Low nibble of the byte at position 4, packed exactly like Modul1.
        ''' </summary>
        Public Property Modul3() As Byte
            Get
                Return (F And module3And4Value)
            End Get
            Set(ByVal Value As Byte)
                Me.module3And4Value = value Or (Me.Modul4 << 4)
            End Set
        End Property

        ''' <summary>
        ''' High nibble of the byte at position 4, packed exactly like Modul2.
        ''' </summary>
        Public Property Modul4() As Byte
            Get
                Return (F0 And module3And4Value) >> 4
            End Get
            Set(ByVal Value As Byte)
                Me.module3And4Value = (Me.Modul3 Or (value << 4))
            End Set
        End Property

        ''' <summary>
        ''' Low nibble of the byte at position 5, packed exactly like Modul1.
        ''' </summary>
        Public Property Modul5() As Byte
            Get
                Return (F And module5And6Value)
            End Get
            Set(ByVal Value As Byte)
                Me.module5And6Value = value Or (Me.Modul6 << 4)
            End Set
        End Property

        ''' <summary>
        ''' High nibble of the byte at position 5, packed exactly like Modul2.
        ''' </summary>
        Public Property Modul6() As Byte
            Get
                Return (F0 And module5And6Value) >> 4
            End Get
            Set(ByVal Value As Byte)
                Me.module5And6Value = (Me.Modul5 Or (value << 4))
            End Set
        End Property

        ''' <summary>
        ''' Low nibble of the byte at position 6, packed exactly like Modul1.
        ''' </summary>
        Public Property Modul7() As Byte
            Get
                Return (F And module7And8Value)
            End Get
            Set(ByVal Value As Byte)
                Me.module7And8Value = value Or (Me.Modul8 << 4)
            End Set
        End Property

        ''' <summary>
        ''' High nibble of the byte at position 6, packed exactly like Modul2.
        ''' </summary>
        Public Property Modul8() As Byte
            Get
                Return (F0 And module7And8Value) >> 4
            End Get
            Set(ByVal Value As Byte)
                Me.module7And8Value = (Me.Modul7 Or (value << 4))
            End Set
        End Property

        ''' <summary>
        ''' Three bytes at positions 2-4 of the actor and sensor layout only; defaults to 0xFFFFFF.
        ''' </summary>
        Public Property ObjectID() As Integer
            Get
                Return Me.objectIDValue
            End Get
            Set(ByVal Value As Integer)
                Me.objectIDValue = value
            End Set
        End Property

        ''' <summary>
        ''' Four bytes at positions 13-16 of the actor and sensor layout. As a full Integer it can
        ''' be negative, and the default -1 is sent as four 0xFF bytes.
        ''' </summary>
        Public Property ObjectPassword() As Integer
            Get
                Return Me.objectPasswordValue
            End Get
            Set(ByVal Value As Integer)
                Me.objectPasswordValue = value
            End Set
        End Property

        ''' <summary>
        ''' Position 17 for actors and sensors, 24 for TableTrans.
        ''' </summary>
        Public Property OverrideTZ0() As Byte
            Get
                Return CType(overrideTZ0Value, Byte)
            End Get
            Set(ByVal Value As Byte)
                Me.overrideTZ0Value = value
            End Set
        End Property

        ''' <summary>
        ''' Position 18 of the actor and sensor layout; Parse resets it to 0 for TableTrans.
        ''' </summary>
        Public Property OverrideTZ1() As Byte
            Get
                Return Me.overrideTZ1Value
            End Get
            Set(ByVal Value As Byte)
                Me.overrideTZ1Value = value
            End Set
        End Property

        ''' <summary>
        ''' Used only by the TableTrans layout, at position 25.
        ''' </summary>
        Public Property sFctTZ() As Byte
            Get
                Return Me.sFctTZValue
            End Get
            Set(ByVal Value As Byte)
                Me.sFctTZValue = value
            End Set
        End Property

        ''' <summary>
        ''' The reader 1 type sits at position 3 for Heating-Manager, 22 for actors and sensors, and
        ''' 1 for type 0x36 and TableTrans. For TableTrans, a value of 0 or 255 keeps the slot out
        ''' of ReaderCount.
        ''' </summary>
        Public Property Reader1DeviceType() As Byte
            Get
                Return Me.reader1DeviceTypeValue
            End Get
            Set(ByVal Value As Byte)
                Me.reader1DeviceTypeValue = value
            End Set
        End Property

        ''' <summary>
        ''' Four bytes right after the reader 1 type byte, most significant first.
        ''' </summary>
        Public Property Reader1SerialNumber() As Integer
            Get
                Return Me.reader1SerialNumberValue
            End Get
            Set(ByVal Value As Integer)
                Me.reader1SerialNumberValue = value
            End Set
        End Property

        ''' <summary>
        ''' The reader 2 entry starts five positions after reader 1: at 8, 27 or 6, depending on the
        ''' layout.
        ''' </summary>
        Public Property Reader2DeviceType() As Byte
            Get
                Return Me.reader2DeviceTypeValue
            End Get
            Set(ByVal Value As Byte)
                Me.reader2DeviceTypeValue = value
            End Set
        End Property

        Public Property Reader2SerialNumber() As Integer
            Get
                Return Me.reader2SerialNumberValue
            End Get
            Set(ByVal Value As Integer)
                Me.reader2SerialNumberValue = value
            End Set
        End Property

        ''' <summary>
        ''' The reader 3 entry starts five positions after reader 2: at 13, 32 or 11.
        ''' </summary>
        Public Property Reader3DeviceType() As Byte
            Get
                Return Me.reader3DeviceTypeValue
            End Get
            Set(ByVal Value As Byte)
                Me.reader3DeviceTypeValue = value
            End Set
        End Property

        ''' <summary>
        ''' As with the other serials, a first byte of 0x80 or more makes this negative after Parse,
        ''' and ToString writes the same four bytes back.
        ''' </summary>
        Public Property Reader3SerialNumber() As Integer
            Get
                Return Me.reader3SerialNumberValue
            End Get
            Set(ByVal Value As Integer)
                Me.reader3SerialNumberValue = value
            End Set
        End Property

        ''' <summary>
        ''' Position 2 for On/Off-S and Heating-Manager, 21 for actors and sensors. For TableTrans,
        ''' Parse derives it and ToString does not write it; the type 0x36 layout neither reads nor
        ''' writes it.
        ''' </summary>
        Public Property ReaderCount() As Byte
            Get
                Return Me.readerCountValue
            End Get
            Set(ByVal Value As Byte)
                Me.readerCountValue = value
            End Set
        End Property

        ''' <summary>
        ''' Position 12 for actors and sensors, 23 for TableTrans.
        ''' </summary>
        Public Property SpecialFunction() As Byte
            Get
                Return Me.specialFunctionValue
            End Get
            Set(ByVal Value As Byte)
                Me.specialFunctionValue = value
            End Set
        End Property

    End Class

End Namespace
