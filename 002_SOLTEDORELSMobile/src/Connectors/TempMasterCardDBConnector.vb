' Loads and saves a single master-card record held outside the indexed lists, through native read
' and write routines that take no index. Load preallocates seven string buffers that the native
' read fills in place, along with five bytes. It then copies the results onto a MasterCard tagged
' TempMasterCard with the fixed DatabaseIndex 254. Save sends the same fields back, turning Valid
' into 1 or 0 and using Description for the oldServicePrivateKey slot.
Imports System.Runtime.InteropServices

Namespace Connectors
    Public Class TempMasterCardDBConnector

#Region "DLL Declares"
        ''' <summary>
        ''' Has no index parameter, so every call addresses the same single record. Scalars go in by
        ''' value and the strings as LPWStr pointers.
        ''' </summary>
        <DllImport("soltedorComDll32", _
                   EntryPoint:="ELS_DBwriteTempMID", _
                   ExactSpelling:=True, _
                   CharSet:=CharSet.Unicode, _
                   SetLastError:=True)> _
        Public Shared Function ELS_DBwriteTempMID(ByVal transponderType As Byte, _
                                                  ByVal transponderValidationMode As Byte, _
                                                  ByVal spezialTransponderType As Byte, _
                                                  ByVal version As Byte, _
                                                  ByVal valid As Byte, _
                                                  <MarshalAs(UnmanagedType.LPWStr)> ByVal transponderUID As String, _
                                                  <MarshalAs(UnmanagedType.LPWStr)> ByVal objectID As String, _
                                                  <MarshalAs(UnmanagedType.LPWStr)> ByVal objectPWD As String, _
                                                  <MarshalAs(UnmanagedType.LPWStr)> ByVal servicePrivateKey As String, _
                                                  <MarshalAs(UnmanagedType.LPWStr)> ByVal servicePublicKey As String, _
                                                  <MarshalAs(UnmanagedType.LPWStr)> ByVal hrNumber As String, _
                                                  <MarshalAs(UnmanagedType.LPWStr)> ByVal oldServicePrivateKey As String) As Byte
        End Function

        ''' <summary>
        ''' The five leading bytes are ByRef outputs. The ByVal LPWStr strings are in-place output
        ''' buffers that the caller must size in advance.
        ''' </summary>
        <DllImport("soltedorComDll32", _
                   EntryPoint:="ELS_DBreadTempMID", _
                   ExactSpelling:=True, _
                   CharSet:=CharSet.Unicode, _
                   SetLastError:=True)> _
        Public Shared Function ELS_DBreadTempMID(ByRef transponderType As Byte, _
                                                 ByRef transponderValidationMode As Byte, _
                                                 ByRef spezialTransponderType As Byte, _
                                                 ByRef version As Byte, _
                                                 ByRef valid As Byte, _
                                                 <MarshalAs(UnmanagedType.LPWStr)> ByVal transponderUID As String, _
                                                 <MarshalAs(UnmanagedType.LPWStr)> ByVal objectID As String, _
                                                 <MarshalAs(UnmanagedType.LPWStr)> ByVal objectPWD As String, _
                                                 <MarshalAs(UnmanagedType.LPWStr)> ByVal servicePrivateKey As String, _
                                                 <MarshalAs(UnmanagedType.LPWStr)> ByVal servicePublicKey As String, _
                                                 <MarshalAs(UnmanagedType.LPWStr)> ByVal hrNumber As String, _
                                                 <MarshalAs(UnmanagedType.LPWStr)> ByVal oldServicePrivateKey As String) As Byte
        End Function
#End Region

        Public Shared Function Load() As MasterCard
            Dim masterCard As New MasterCard()
            masterCard.MasterCradType = Enums.MasterCradType.TempMasterCard
            ' The temporary card always gets DatabaseIndex 254, since the native calls carry no
            ' index to derive it from.
            masterCard.DatabaseIndex = 254

            ' These receive the transponder type, validation mode, special type and valid flag.
            ' Version is filled directly on the card.
            Dim ttp As Byte = 0
            Dim ttyp As Byte = 0
            Dim tuni As Byte = 0
            Dim tvalid As Byte = 0

            ' Buffer lengths cap what the native read may write: 8 characters each for the UID,
            ' object ID and password, 64 each for the two keys and the description, and 9 for the
            ' HR number.
            Dim tid As String = New String(dllChr(&H0), 8)
            Dim name As String = New String(dllChr(&H0), 8)
            Dim pwd As String = New String(dllChr(&H0), 8)
            Dim pk1 As String = New String(dllChr(&H0), 64)
            Dim pk2 As String = New String(dllChr(&H0), 64)
            Dim hrnum As String = New String(dllChr(&H0), 9)
            Dim [alt] As String = New String(dllChr(&H0), 64)

            If ELS_DBreadTempMID(ttp, _
                                 ttyp, _
                                 tuni, _
                                 masterCard.Version, _
                                 tvalid, _
                                 tid, _
                                 name, _
                                 pwd, _
                                 pk1, _
                                 pk2, _
                                 hrnum, _
                                 [alt]) = 1 Then

                ' A successful read whose valid byte is not 1 is reported as Nothing, the same
                ' result as a failed read.
                If tvalid = 1 Then
                    masterCard.Valid = True
                Else
                    Return Nothing
                End If

                ' CType converts the raw bytes to enum values without a range check.
                masterCard.TransponderType = CType(ttp, SOLTEDOR.ELS.Mobile.Enums.TransponderType)
                ' The strings are assigned at full buffer length without trimming; HRNumber, for
                ' example, is always 9 characters.
                masterCard.TransponderUID = tid
                masterCard.TransponderValidationMode = CType(ttyp, SOLTEDOR.ELS.Mobile.Enums.TransponderValidationMode)
                masterCard.SpezialTransponderType = CType(tuni, SOLTEDOR.ELS.Mobile.Enums.SpezialTransponderTypeMifare)
                masterCard.ObjectID = name
                masterCard.ObjectPWD = pwd
                masterCard.ServicePrivateKey = pk1
                masterCard.ServicePublicKey = pk2
                masterCard.HRNumber = hrnum
                masterCard.Description = [alt]

                Return masterCard
            Else
                Return Nothing
            End If
        End Function

        Public Shared Function Save(ByVal masterCard As MasterCard) As Boolean
            ' Valid becomes 1 for True and 0 for False, the same flag Load checks.
            Dim tvalid As Byte = 0
            If masterCard.Valid Then
                tvalid = 1
            End If

            ' Returns True only when the native write reports 1. Description goes into the last
            ' slot, which the native signature names oldServicePrivateKey.
            Return ELS_DBwriteTempMID(masterCard.TransponderType, _
                                       masterCard.TransponderValidationMode, _
                                       masterCard.SpezialTransponderType, _
                                       masterCard.Version, _
                                       tvalid, _
                                       masterCard.TransponderUID, _
                                       masterCard.ObjectID, _
                                       masterCard.ObjectPWD, _
                                       masterCard.ServicePrivateKey, _
                                       masterCard.ServicePublicKey, _
                                       masterCard.HRNumber, _
                                       masterCard.Description) = 1
        End Function

    End Class
End Namespace
