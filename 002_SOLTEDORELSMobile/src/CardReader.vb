' Holds one reader's type, serial number and configured serial port, and offers shared routines
' that find out which transponder reader is attached and pass reads and writes on to
' SerialCardReader or HIDCardReader. Every shared read or write first runs
' GetTransponderReaderType again, so detection repeats on each call. The shared routines return a
' Byte status from the chosen reader, or 0 when no reader is found.
Imports SOLTEDOR.ELS.Mobile.GLOBAL_SYMBOLS
Imports System.Runtime.InteropServices


Public Class CardReader
	
	Private _Type As Byte = 53 'default
	''' <summary>
	''' -1 marks a serial number that has not been set yet.
	''' </summary>
	Private _SerialNumber As Integer = -1 'not set
	Private _ConfiguratedSerialPortNumber As Byte = 0 'not set
	
	Property Type() As Byte
		Get
			Return _Type
		End Get
		Set(ByVal AValue As Byte)
			_Type = AValue
		End Set
	End Property
	
	Property SerialNumber() As Integer
		Get
			Return _SerialNumber
		End Get
		Set(ByVal AValue As Integer)
			_SerialNumber = AValue
		End Set
	End Property
	
	Property ConfiguratedSerialPortNumber() As Byte
		Get
			Return _ConfiguratedSerialPortNumber
		End Get
		Set(ByVal AValue As Byte)
			_ConfiguratedSerialPortNumber = AValue
		End Set
	End Property
	
	''' <summary>
	''' HID is checked first, and the serial reader is probed only when no HID reader exists.
	''' HIDCardReader.Init runs on every detection that finds HID.
	''' </summary>
	Shared Function GetTransponderReaderType() As Enums.TransponderReaderType
		Dim RetValue As Enums.TransponderReaderType = Enums.TransponderReaderType.NONE
		If (Not HIDCardReader.IfCardReaderExist()) Then
			If (SerialCardReader.IfCardReaderExist()) Then
				RetValue = Enums.TransponderReaderType.Serial
			End If
		Else
			RetValue = Enums.TransponderReaderType.HID
			HIDCardReader.Init()
		End If
		Return RetValue
	End Function
	
	'Reads Transponder UID and returns if successful
	Shared Function GetTransponder(ByRef trdType As Byte, ByRef trdNum As Integer, ByRef authMode As Byte) As Byte
		Select Case GetTransponderReaderType()
			Case Enums.TransponderReaderType.Serial
				' The reader fills the three ByRef arguments.
				Return SerialCardReader.ReadTransponder(trdType, trdNum, authMode)
			Case Enums.TransponderReaderType.HID
				Return HIDCardReader.ReadTransponder(trdType, trdNum, authMode)
			Case Else
				Return 0
		End Select
	End Function
	
	'Reads a block from customers transponder and returns if successful
	Shared Function GetBlockFromTransponder(ByVal trdType As Byte, ByVal trdNum As Integer, ByVal blockNum As Byte, ByRef blockData As String) As Byte
		Select Case GetTransponderReaderType()
			Case Enums.TransponderReaderType.Serial
				Dim r As Byte
				Dim blockvalue0 As Integer
				Dim blockvalue1 As Integer
				Dim blockvalue2 As Integer
				Dim blockvalue3 As Integer
				' On a serial reader, block 1 is read as pages 4 and 5, so blockvalue2 and
				' blockvalue3 stay 0. Page 5 is read only if page 4 returned 1.
				If (blockNum = 1) Then
					r = SerialCardReader.ReadPage(4, blockvalue0)
					If (r = 1) Then
						r = SerialCardReader.ReadPage(5, blockvalue1)
					End If
				Else
					r = SerialCardReader.ReadBlock(blockNum, blockvalue0, blockvalue1, blockvalue2, blockvalue3)
				End If
				' Each Integer becomes 8 zero-padded hex digits, so 255 gives "000000FF", and the
				' result has 32 characters.
				blockData =  Right("00000000" & Hex(blockvalue0), 8) & _
					Right("00000000" & Hex(blockvalue1), 8)  & _
					Right("00000000" & Hex(blockvalue2), 8)  & _
					Right("00000000" & Hex(blockvalue3), 8)
				Return r
			Case Enums.TransponderReaderType.HID
				' The HID path needs the transponder number as a UID byte array, not an Integer.
				Return HIDCardReader.ReadBlock(CType(trdType, Enums.TransponderType), Converter.GetELSMobileTransponderUIDAsByteArray(trdNum), blockNum, blockData)
			Case Else
				Return 0
		End Select
	End Function
	
	'Writes a block on customers transponder and returns if successful
	Shared Function SetBlockOnTransponder(ByVal blockNum As Byte, ByVal blockData As String) As Byte
		Select Case GetTransponderReaderType()
			Case Enums.TransponderReaderType.Serial
				Dim pagedata As String = ""
				' Each pair of hex digits is parsed as one byte, so blockData needs an even number
				' of digits.
				For i As Integer = 0 To blockData.Length - 1 Step 2
					pagedata = pagedata & CStr(dllChr(CByte("&H" & blockData.Substring(i, 2))))
				Next
				Return SerialCardReader.WriteBlock(blockNum, pagedata)
			Case Enums.TransponderReaderType.HID
				Dim Data() As Byte = Converter.GetBytesFromHexSting(blockData)
				Return HIDCardReader.WriteBlock(blockNum, Data)
			Case Else
				Return 0
		End Select
	End Function
	
End Class
