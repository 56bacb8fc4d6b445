' Loads and saves master-card records in a second indexed list in the native database, in the same
' way as MultiMasterCardDBConnector but through the NewMIDList entry points. Load preallocates
' seven string buffers that the native read fills in place, along with five bytes. It then copies
' everything onto a MasterCard tagged NewMultiMasterCard. The card's DatabaseIndex is the list
' index plus 200, while the native calls still receive the plain list index. Save sends the same
' fields back, encoding Valid as 1 or 0 and putting Description into the oldServicePrivateKey
' slot.
Imports System.Runtime.InteropServices

Namespace Connectors
    Public Class NewMultiMasterCardDBConnector

#Region "DLL Declares"
        ''' <summary>
        ''' Scalars go in by value and the seven strings as LPWStr pointers. The index passed here
        ''' is the raw list index, not the offset DatabaseIndex.
        ''' </summary>
        <DllImport("soltedorComDll32", _
                   EntryPoint:="ELS_DBwriteMIDToNewMIDList", _
                   ExactSpelling:=True, _
                   CharSet:=CharSet.Unicode, _
                   SetLastError:=True)> _
        Public Shared Function ELS_DBwriteMIDToNewMIDList(ByVal index As Byte, _
                                                          ByVal transponderType As Byte, _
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
        ''' The five leading bytes are ByRef outputs. The ByVal LPWStr strings act as in-place
        ''' output buffers, so each must be preallocated large enough for what the native side
        ''' writes.
        ''' </summary>
        <DllImport("soltedorComDll32", _
                   EntryPoint:="ELS_DBreadMIDFromNewMIDList", _
                   ExactSpelling:=True, _
                   CharSet:=CharSet.Unicode, _
                   SetLastError:=True)> _
        Public Shared Function ELS_DBreadMIDFromNewMIDList(ByVal index As Byte, _
                                                           ByRef transponderType As Byte, _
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

        Public Shared Function Load(ByVal index As Byte) As MasterCard
            Dim masterCard As New MasterCard()
            masterCard.MasterCradType = Enums.MasterCradType.NewMultiMasterCard
            ' DatabaseIndex is the list index offset by 200; index 3, for example, gives 203. The
            ' sum is computed as an Integer, so any index above 55 makes CByte throw an
            ' OverflowException (200 + 56 = 256).
            masterCard.DatabaseIndex = CByte(200 + index)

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

            ' The native call receives the plain index, not the offset DatabaseIndex set above.
            If ELS_DBreadMIDFromNewMIDList(index, _
                                           ttp, _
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

                ' A successful read whose valid byte is not 1 still returns Nothing. To callers,
                ' an invalid entry looks the same as a failed read.
                If tvalid = 1 Then
                    masterCard.Valid = True
                Else
                    Return Nothing
                End If

                ' CType converts the raw bytes to enum values without checking that the value is
                ' defined.
                masterCard.TransponderType = CType(ttp, SOLTEDOR.ELS.Mobile.Enums.TransponderType)
                ' The strings are assigned at full buffer length without trimming, so
                ' ServicePrivateKey, for example, is always 64 characters.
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

        Public Shared Function Save(ByVal index As Byte, _
                                    ByVal masterCard As MasterCard) As Boolean
            ' Valid is encoded as 1 for True and 0 for False, the same flag Load checks.
            Dim tvalid As Byte = 0
            If masterCard.Valid Then
                tvalid = 1
            End If

            ' The index is passed unchanged, and the list's own index is used rather than
            ' DatabaseIndex. Returns True only when the native write reports 1.
            Return ELS_DBwriteMIDToNewMIDList(index, _
                                              masterCard.TransponderType, _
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
