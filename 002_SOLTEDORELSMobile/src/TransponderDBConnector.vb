' Creates, finds, loads, saves and deletes transponder records through native routines in
' soltedorComDll32. Create and both Find overloads get a record ID from the native side and pass
' any ID below 3000 to Load. Load builds a Transponder with defaults, then overwrites them from
' name buffers and a 12-character validity buffer filled by ELS_DBgetTransponder. Save writes the
' same validity layout in reverse, one character per field, before calling ELS_DBsetTransponder.
' Position 11 of that layout holds the HITAG1 validation mode for HITAG1 transponders and the
' access mode for every other type.
Imports SOLTEDOR.ELS.Mobile.Enums

Public Class TransponderDBConnector

#Region "guiComLib Declares"
    Declare Unicode Function ELS_DBnewTransponder Lib "soltedorComDll32" (ByVal Ttype As Byte, ByVal devNumI As Integer) As Integer
    Declare Unicode Function ELS_DBfindTransponderID Lib "soltedorComDll32" (ByVal Ttype As Byte, ByVal devNumI As Integer) As Integer
    Declare Unicode Function ELS_DBgetTransponder Lib "soltedorComDll32" (ByVal ID As Integer, ByRef Ttype As Byte, ByRef Tnum As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal Surname As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal Firstname As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal info As String) As Byte
    Declare Unicode Function ELS_DBsetTransponder Lib "soltedorComDll32" (ByVal ID As Integer, ByVal Ttype As Byte, ByVal Tnum As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal Surname As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal Firstname As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal info As String) As Byte
    Declare Unicode Function ELS_DBdeleteTransponderID Lib "soltedorComDll32" (ByVal ID As Integer) As Boolean
#End Region

    Public Shared Function Create(ByVal transponderType As TransponderType, ByVal transponderUID As Integer) As Objects.Transponder
        Dim id As Integer = ELS_DBnewTransponder(transponderType, transponderUID)
        ' An ID of 3000 or more gives Nothing, and so does a Load that fails for a lower ID.
        If id < 3000 Then
            Return Load(id)
        End If
        Return Nothing
    End Function

    Public Shared Function Delete(ByVal transponder As Objects.Transponder) As Boolean
        ' Passes through the native Boolean result unchanged.
        Return ELS_DBdeleteTransponderID(transponder.ID)
    End Function

    Public Shared Function Find(ByVal transponderType As Byte, ByVal transponderUID As Integer) As Objects.Transponder
        Dim id As Integer
        id = ELS_DBfindTransponderID(transponderType, transponderUID)
        If id < 3000 Then
            Return Load(id)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Works the same as the Byte overload; the enum value is passed as the type byte.
    ''' </summary>
    Public Shared Function Find(ByVal transponderType As TransponderType, ByVal transponderUID As Integer) As Objects.Transponder
        Dim id As Integer
        id = ELS_DBfindTransponderID(transponderType, transponderUID)
        If id < 3000 Then
            Return Load(id)
        End If
        Return Nothing
    End Function

    Public Shared Function Load(ByVal id As Integer) As Objects.Transponder
        Dim transponder As Objects.Transponder
        ' These defaults remain wherever the native buffers leave a field unset, such as both
        ' validity dates when the buffer reads all 0xFF.
        transponder = New Objects.Transponder(id, TransponderType.HITAG2, 0, "", "", Date.Now, New Date(2099, 12, 31, 23, 50, 0), TransponderValidationMode.None, TransponderEncryptionMode.Any, TransponderAccessMode.Access, HITAG1ValidationMode.None)

        ' Each name buffer is 21 characters (8 * 2 + 5), pre-filled with nul characters.
        Dim transponderFirstName As New String(dllChr(&H0), 8 * 2 + 5)
        Dim transponderSurname As New String(dllChr(&H0), 8 * 2 + 5)
        ' Holds twelve one-character fields: five for the start date, five for the end date, then
        ' the mode and the encryption fields.
        Dim transponderValidity As New String(dllChr(&H0), 12 * 1)
        Dim transponderTypeValue As Byte
        Dim result As Byte
        ' TransponderUID is a property passed ByRef, so Visual Basic copies the native output back
        ' into it after the call.
        result = ELS_DBgetTransponder(transponder.ID, transponderTypeValue, transponder.TransponderUID, transponderSurname, transponderFirstName, transponderValidity)
        ' Any result other than 1 is a failed read and gives Nothing.
        If result = 1 Then
            transponder.TransponderType = CType(transponderTypeValue, TransponderType)
            transponder.Surname = transponderSurname & Space(20)
            transponder.FirstName = transponderFirstName & Space(20)
            ' Twelve 0xFF characters mean no validity data has been stored, so the default start
            ' and end times are kept.
            If transponderValidity <> "ÿÿÿÿÿÿÿÿÿÿÿÿ" Then
                ' Positions 1 to 5 hold day, month, year, hour and minute, with the year stored as
                ' an offset from 2000 (a value of 7 gives 2007). Positions 6 to 10 hold the same
                ' fields for ValidTo.
                transponder.ValidFrom = New Date(dllMID(transponderValidity, 3) + 2000, dllMID(transponderValidity, 2), dllMID(transponderValidity, 1), dllMID(transponderValidity, 4), dllMID(transponderValidity, 5), 0)
                transponder.ValidTo = New Date(dllMID(transponderValidity, 8) + 2000, dllMID(transponderValidity, 7), dllMID(transponderValidity, 6), dllMID(transponderValidity, 9), dllMID(transponderValidity, 10), 0)
            End If
            ' Position 11 is read as the HITAG1 validation mode only for HITAG1; every other type
            ' reads it as the access mode.
            If transponder.TransponderType = TransponderType.HITAG1 Then
                transponder.HITAG1ValidationMode = dllMID(transponderValidity, 11)
                transponder.TransponderAccessMode = TransponderAccessMode.Access
            Else
                transponder.TransponderAccessMode = dllMID(transponderValidity, 11)
                transponder.HITAG1ValidationMode = HITAG1ValidationMode.None
            End If
            ' Position 12 is always the encryption mode, whatever the transponder type.
            transponder.TransponderEncryptionMode = dllMID(transponderValidity, 12)
            Return transponder
        End If
        Return Nothing
    End Function

    Public Shared Function Save(ByVal transponder As Objects.Transponder) As Boolean
        ' The labels "dmyhmdmyhmAE" mark positions 1 to 12, which are all overwritten below. Seven
        ' nul characters and a space follow, making the buffer 20 characters long.
        Dim transponderValidity As String = "dmyhmdmyhmAE" & New String(dllChr(0), 7) & Chr(32)

        dllSetMID(transponderValidity, 1, transponder.ValidFrom.Day)
        dllSetMID(transponderValidity, 2, transponder.ValidFrom.Month)
        ' Stores the year as an offset from 2000, matching the 2000 that Load adds back.
        dllSetMID(transponderValidity, 3, transponder.ValidFrom.Year - 2000)
        dllSetMID(transponderValidity, 4, transponder.ValidFrom.Hour)
        dllSetMID(transponderValidity, 5, transponder.ValidFrom.Minute)
        dllSetMID(transponderValidity, 6, transponder.ValidTo.Day)
        dllSetMID(transponderValidity, 7, transponder.ValidTo.Month)
        dllSetMID(transponderValidity, 8, transponder.ValidTo.Year - 2000)
        dllSetMID(transponderValidity, 9, transponder.ValidTo.Hour)
        dllSetMID(transponderValidity, 10, transponder.ValidTo.Minute)
        ' Mirrors Load: for HITAG1, position 11 carries the validation mode, and for every other
        ' type it carries the access mode.
        If transponder.TransponderType = TransponderType.HITAG1 Then
            dllSetMID(transponderValidity, 11, transponder.HITAG1ValidationMode)
        Else
            dllSetMID(transponderValidity, 11, transponder.TransponderAccessMode)
        End If
        dllSetMID(transponderValidity, 12, transponder.TransponderEncryptionMode)

        ' Both names are padded with 20 spaces before they are handed to the native routine.
        Dim transponderSurname As String = transponder.Surname & Space(20)
        Dim transponderName As String = transponder.FirstName & Space(20)

        ' Save succeeds only when the native routine returns exactly 1.
        Return (ELS_DBsetTransponder(transponder.ID, transponder.TransponderType, transponder.TransponderUID, transponderSurname, transponderName, transponderValidity) = 1)
    End Function
End Class
