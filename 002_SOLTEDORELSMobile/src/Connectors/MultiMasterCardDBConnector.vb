' Loads and saves master-card records in an indexed list in the native database through
' soltedorComDll32. Load preallocates seven string buffers and lets the native read fill them
' together with five bytes. It then copies the results onto a new MasterCard tagged
' MultiMasterCard, whose DatabaseIndex equals the list index. Save passes the card's properties
' back in the same argument order, turning Valid into 1 or 0. The last string slot, named
' oldServicePrivateKey in the native signature, carries the card's Description in both directions.
Imports System.Runtime.InteropServices

Namespace Connectors
    Public Class MultiMasterCardDBConnector

#Region "DLL Declares"
        ''' <summary>
        ''' Scalars go in by value and the seven strings as LPWStr pointers. Save treats a return of
        ''' 1 as success.
        ''' </summary>
        <DllImport("soltedorComDll32", _
                   EntryPoint:="ELS_DBwriteMIDToList", _
                   ExactSpelling:=True, _
                   CharSet:=CharSet.Unicode, _
                   SetLastError:=True)> _
        Public Shared Function ELS_DBwriteMIDToList(ByVal index As Byte, _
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
        ''' The five leading bytes are ByRef outputs. The strings stay ByVal LPWStr, so the native
        ''' code writes into the caller's buffers in place, and each buffer must be preallocated to
        ''' hold what the native side writes.
        ''' </summary>
        <DllImport("soltedorComDll32", _
                   EntryPoint:="ELS_DBreadMIDFromList", _
                   ExactSpelling:=True, _
                   CharSet:=CharSet.Unicode, _
                   SetLastError:=True)> _
        Public Shared Function ELS_DBreadMIDFromList(ByVal index As Byte, _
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
            masterCard.MasterCradType = Enums.MasterCradType.MultiMasterCard
            ' In this list, DatabaseIndex is the list index unchanged, unlike the offset of 200
            ' used by NewMultiMasterCardDBConnector.
            masterCard.DatabaseIndex = index

            ' These receive the transponder type, validation mode, special type and valid flag.
            ' Version is passed straight from the card, so the read fills it directly.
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

            If ELS_DBreadMIDFromList(index, _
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
                ' defined in the enum.
                masterCard.TransponderType = CType(ttp, SOLTEDOR.ELS.Mobile.Enums.TransponderType)
                ' The buffers are assigned untrimmed, so each string property keeps its full
                ' buffer length; TransponderUID, for example, is always 8 characters.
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
            ' Valid is encoded as a byte, True as 1 and False as 0, which matches the check Load
            ' applies to the flag.
            Dim tvalid As Byte = 0
            If masterCard.Valid Then
                tvalid = 1
            End If

            ' The enum properties fill the native byte parameters. The result is True only when
            ' the native write returns 1.
            Return ELS_DBwriteMIDToList(index, _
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
