Imports SOLTEDOR.ELS.Mobile.Enums


'#################################################################################
'Datensatz Blacklist
Public Class DatasetBlacklistEntry
	''' <summary>
	''' This class holds one blacklist entry and serializes it into an 18-byte record through
	''' GetAsByteArray.
	''' </summary>
	Private _TransponderType As TransponderType ' Transponder type
	Private _TransponderSerialNumber As Byte() ' Array(0 To 6) als Bytes
	
	Public Property TransponderType() As TransponderType
		Get
			Return _TransponderType
		End Get
		Set(ByVal value As TransponderType)
			_TransponderType = value
		End Set
	End Property
	
	Public Property TransponderSerialNumber() As Byte()
		Get
			Return _TransponderSerialNumber
		End Get
		Set(ByVal Value As Byte())
			' Exactly 7 bytes are required, because GetAsByteArray copies indexes 0 to 6.
			If Value.Length <> 7 Then
				Err.Raise(5) ' Invalid procedure call or argument
			End If
			_TransponderSerialNumber = Value
		End Set
	End Property
	
	''' <summary>
	''' The layout is: byte 0 is the type, bytes 1 to 7 are the serial number, byte 8 depends on
	''' the type, and bytes 9 to 17 are fixed. TransponderSerialNumber must be set before this
	''' is called.
	''' </summary>
	Friend Function GetAsByteArray() As Byte()
		Dim RetByte(17) As Byte
		Dim i As Integer
		
		RetByte(0) = CByte(TransponderType)
		For i = 0 To 6
			RetByte(1 + i) = TransponderSerialNumber(i)
		Next
		
		' For transponder types not listed here, byte 8 stays 0.
		Select Case TransponderType
			Case TransponderType.HITAG1
				RetByte(8) = &H82
			Case TransponderType.HITAG2
				RetByte(8) = &HA2
			Case TransponderType.HITAGS
				RetByte(8) = &HA2
			Case TransponderType.EM1
				RetByte(8) = &H82 '//das Transponderfile sagt 82h obwohl 6A-Klassiffizierung !! ist es Freigabe-Spur-Bit-Pattern??
			Case TransponderType.EM2 : '//Antwort adresse'
				RetByte(8) = &H82 '//das Transponderfile sagt 82h obwohl 6A-Klassiffizierung !! ist es Freigabe-Spur-Bit-Pattern??
				
		End Select
		RetByte(9) = 1
		RetByte(10) = 0
		RetByte(11) = 0
		RetByte(12) = &HFF
		RetByte(13) = &HFF
		RetByte(14) = &HFF
		RetByte(15) = 0
		RetByte(16) = &H1F
		RetByte(17) = 0
		
		Return RetByte
	End Function
	
End Class


'Datensatz Transponder-Lesen klassischer Kartentypen
Public Class DatasetClassicTransponderRead
	''' <summary>
	''' The record is 38 bytes. Any change to a field length must also change GetAsByteArray and
	''' the derived write record.
	''' </summary>
	Private _BlockNumber As Byte = 0 ' Blocknummer, 0-63'
	Private _ApplicationID(1) As Byte ' MAD ApplicationID der Daten vom Transponder'
	Private _FileNumber As Byte = 0 ' Dateinummer, 0 = Sektor 0, 1 = Sektor 1, n > 1 = Kartendaten'
	Private _PageOffset As Byte = 0 'Offset innerhalb der Datei'
	Private _PageCount As Byte = 0 'Anzahl der Seiten, die verarbeitet werden sollen'
	Private _TransponderType As TransponderType = Enums.TransponderType.HITAG1 ' Transpondertyp: typTag. 0 = Hitag 1-82 bit, 1 = Hitag 2 (16 bit-Adresse, 32-48 Byte), 2 = Hitag S (32 bit-Adresse), 3 = EM', 4 = EM1', 5 = EM2-UID, 6 = EM2-Address'
	''' <summary>
	''' The arrays are pre-sized to their serialized lengths, so GetAsByteArray works even if
	''' these properties were never assigned.
	''' </summary>
	Private _TransponderUID(6) As Byte ' Transponder-Seriennummer, wird bei Skript-Ausführung wieder zurückgegeben. Bei EM2-Adresse nur bei Ausgabe ausfüllen'
	Private _KeyUse As Byte = 0 ' Zusatzinformation zum Transponder reading'
	Private _SwapKeyAKeyB As Byte = 0 ' Wenn OEM-/PRO-Protokoll und typTag = PigTail und wbTagData = 1, wird Key A als Key B verwendet und key B als Key A. Bei EM-Transponder darf der Key nicht vertauscht sein'
	Private _TransponderKey(5) As Byte ' MAD-Keys, Sicherheitsschlüssel (6 Zeichen)'
	Private _DataKey(15) As Byte ' User-Keys, Sicherheitsschlüssel, 16 Zeichen bei Skript-Ausgabe'
	
	Public Property BlockNumber() As Byte
		Get
			Return _BlockNumber
		End Get
		Set(ByVal value As Byte)
			_BlockNumber = value
		End Set
	End Property
	
	Public Property ApplicationID() As Byte()
		Get
			Return _ApplicationID
		End Get
		Set(ByVal Value As Byte())
			' Each setter's length check matches the number of bytes GetAsByteArray copies for
			' that field.
			If Value.Length <> 2 Then
				Err.Raise(5) ' Invalid procedure call or argument
			End If
			_ApplicationID = value
		End Set
	End Property
	
	Public Property FileNumber() As Byte
		Get
			Return _FileNumber
		End Get
		Set(ByVal value As Byte)
			_FileNumber = value
		End Set
	End Property
	Public Property PageOffset() As Byte
		Get
			Return _PageOffset
		End Get
		Set(ByVal value As Byte)
			_PageOffset = value
		End Set
	End Property
	
	Public Property PageCount() As Byte
		Get
			Return _PageCount
		End Get
		Set(ByVal value As Byte)
			_PageCount = value
		End Set
	End Property
	
	
	Public Property TransponderType() As TransponderType
		Get
			Return _TransponderType
		End Get
		Set(ByVal value As TransponderType)
			_TransponderType = value
		End Set
	End Property
	
	Public Property TransponderUID() As Byte()
		Get
			Return _TransponderUID
		End Get
		Set(ByVal Value As Byte())
			If Value.Length <> 7 Then
				Err.Raise(5) ' Invalid procedure call or argument
			End If
			_TransponderUID = value
		End Set
	End Property
	
	Public Property KeyUse() As Byte
		Get
			Return _KeyUse
		End Get
		Set(ByVal value As Byte)
			_KeyUse = value
		End Set
	End Property
	
	Public Property SwapKeyAKeyB() As Byte
		Get
			Return _SwapKeyAKeyB
		End Get
		Set(ByVal value As Byte)
			_SwapKeyAKeyB = value
		End Set
	End Property
	
	Public Property TransponderKey() As Byte()
		Get
			Return _TransponderKey
		End Get
		Set(ByVal Value As Byte())
			If Value.Length <> 6 Then
				Err.Raise(5) ' Invalid procedure call or argument
			End If
			_TransponderKey = value
		End Set
	End Property
	
	Public Property DataKey() As Byte()
		Get
			Return _DataKey
		End Get
		Set(ByVal Value As Byte())
			If Value.Length <> 16 Then
				Err.Raise(5) ' Invalid procedure call or argument
			End If
			_DataKey = value
		End Set
	End Property
	
	Public Overridable Function GetAsByteArray() As Byte()
		' The layout is: 0 block, 1-2 application ID, 3 file, 4 offset, 5 page count, 6 type,
		' 7-13 UID, 14 key use, 15 swap, 16-21 transponder key, 22-37 data key.
		Dim RetByte(37) As Byte
		Dim i As Integer
		
		RetByte(0) = BlockNumber
		For i = 0 To 1
			RetByte(1 + i) = ApplicationID(i)
		Next
		RetByte(3) = FileNumber
		RetByte(4) = PageOffset
		RetByte(5) = PageCount
		RetByte(6) = CType(TransponderType, Byte)
		
		For i = 0 To 6
			RetByte(7 + i) = TransponderUID(i)
		Next
		
		RetByte(14) = KeyUse
		RetByte(15) = SwapKeyAKeyB
		
		For i = 0 To 5
			RetByte(16 + i) = TransponderKey(i)
		Next
		
		For i = 0 To 15
			RetByte(22 + i) = DataKey(i)
		Next
		
		Return RetByte
		
	End Function
	
	Friend Sub FillFromHexString(ByVal retinfo As String)
	End Sub
	
End Class

''' <summary>
''' The write record is the 38-byte read record followed directly by the payload bytes.
''' </summary>
Public Class DatasetClassicTransponderWrite
	Inherits DatasetClassicTransponderRead
	Private _Data() As Byte ' // Zu schreibende Nutzdaten als Byte-Array'
	'Datenübertragung, die verarbeitet werden sollen, 0 = Schreibschutz, 1 = Kartentyp , 2 ff = Nutzdaten'
	
	Public Property Data() As Byte()
		Get
			Return _Data
		End Get
		Set(ByVal Value As Byte())
			' The payload is capped at 144 bytes, so a write record is at most 38 + 144 = 182
			' bytes.
			If Value.Length > 144 Then
				Err.Raise(5)
			End If
			_Data = Value
		End Set
	End Property
	
	Public Overrides Function GetAsByteArray() As Byte()
		Dim BaseBlock() As Byte = MyBase.GetAsByteArray
		' The upper bound 37 + Data.Length gives 38 + Data.Length bytes; for example, 16
		' payload bytes give 54. Data must be assigned before this is called.
		Dim RetByte(37 + Data.Length) As Byte
		Dim i As Integer
		
		' This relies on the base record being exactly 38 bytes.
		For i = 0 To 37
			RetByte(i) = BaseBlock(i)
		Next
		For i = 0 To Data.Length - 1
			RetByte(38 + i) = Data(i)
		Next
		Return RetByte
	End Function
End Class
