Option Explicit On

Imports System
Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Enums

''' <summary>
''' This class holds the functions that implement the interface to the native ELS-functions
''' not all db-functions are implemented here, but only the extended ones
''' </summary>
Public Class BlacklistDBConnector

#Region "DLL-calls"
	'adds one entry to the blacklist
	Public Declare Unicode Function ELS_DBaddBlackListTransponder Lib "soltedorComDll32" (ByVal Ttype As Byte, ByVal devNumI As Integer) As Integer
	'load blocks of blacklist
	Public Declare Unicode Function PROTECTOR_getBlackList20 Lib "soltedorComDll32" (ByVal blockNum1_130 As Byte, ByRef pcData0 As Byte) As Byte
#End Region

	''' <summary>
	''' Reads one block of 20 blacklist entries, 5 bytes each. The block number is masked to its low
	''' byte before the native call.
	''' </summary>
	Public Shared Function LoadBlacklistTransponder20(ByVal blockID As Integer) As Transponder()
		Dim rBuffer As Transponder() = New Transponder(19) {}
		Dim s(100) As Byte 'Puffer für die Übergabe der neue Parameter

		PROTECTOR_getBlackList20(blockID And 255, s(0))

		For i = 0 To 19
			' Each entry is a type byte followed by the UID, most significant byte first. For
			' example, bytes 01 12 34 56 78 give type 1 and UID &H12345678.
			Dim type As TransponderType = s(i * 5 + 0)
			Dim uid As Integer
			uid = s(i * 5 + 1)
			uid = uid << 8
			uid = uid + s(i * 5 + 2)
			uid = uid << 8
			uid = uid + s(i * 5 + 3)
			uid = uid << 8
			uid = uid + s(i * 5 + 4)

			rBuffer(i) = New Transponder(-1, type, uid, "BlackList", "Transponder", DateTime.MinValue, DateTime.MinValue, TransponderValidationMode.UID, TransponderEncryptionMode.Any, TransponderAccessMode.Access, HITAG1ValidationMode.None)
		Next

		Return rBuffer
	End Function

	Public Shared Function Save(ByVal transponder As Transponder) As Boolean

		' Succeeds only when the native call returns 1.
		Return ELS_DBaddBlackListTransponder(transponder.TransponderType, transponder.TransponderUID) = 1

	End Function

End Class
