' Drives a controller over Send_SoltedorCom: each public shared function sends one command, or a
' series of them, and turns the hex-string reply into a date, a status flag, a text shown to the
' user or dataset objects. Replies are read as two hex characters per byte, with fixed character
' offsets for each field. Bulk uploads (authorizations, blacklist, time zones, holidays,
' vacations) cut their records into fixed-size batches. They report progress on OnebuttongoF and
' stop when OnebuttongoF.STOP_Button reads False. Besides domcom5e, the code reads and writes
' module-level state such as ELS_MOBILE.transponderList, eventList and the SOLTEDORProddata
' records.
Option Strict Off
Option Explicit On

Imports SOLTEDOR.ELS.Mobile.Enums
Imports SOLTEDOR.ELS.Mobile.Objects
Imports SOLTEDOR.ELS.Mobile.Connectors

''' <summary>
''' Every call here first loads domcom5e with a data address and, for writes, a hex payload, and
''' then calls Send_SoltedorCom with a command code and ConstMifareBlockNr. domcom5e is shared state,
''' so the address and payload must be set immediately before each send. For writes, the value
''' given to Set_DataAddr is the payload length in bytes, so changing a payload means changing
''' that number as well. Functions that take retinfo ByVal never pass the device reply back to
''' the caller.
''' </summary>
Public Class MifareProtocol
    ''' <summary>
    ''' This value is passed as the block number on every Send_SoltedorCom call in this class.
    ''' </summary>
    Public Const ConstMifareBlockNr As Integer = -2


    '----------------------------------------------------------------------------------------------------
    '- GetSecondsSince1970
    '- Get seconds since 1.1.1970
    '----------------------------------------------------------------------------------------------------
    Public Shared Function GetSecondsSince1970(ByVal dt As Date) As Long
        ' Returns whole seconds from midnight 1970-01-01 to dt, with no time-zone adjustment; a dt
        ' before 1970 gives a negative count.
        Dim d1 As Date
        ' Option Strict Off allows this string to be assigned straight to a Date through implicit
        ' conversion.
        d1 = "1970-01-01 00:00:00"
        ' DateDiff counts whole seconds between the two dates, so 1970-01-01 00:01:40 gives 100.
        ' SET_DATETIME passes Date.UtcNow, so there the count is UTC-based.
        GetSecondsSince1970 = DateDiff(DateInterval.Second, d1, dt)
    End Function


    '	Befehl: X (SoftReset)
    Public Shared Function SoftReset(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As Boolean
        ' No payload goes with this command. The function's result is just the Send_SoltedorCom
        ' result.
        domcom5e.Set_DataAddr(&H0)
        SoftReset = Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "X", ConstMifareBlockNr, retinfo)
    End Function
    ''' <summary>
    ''' Reads the device clock with command D4 and prints it to OnebuttongoF as local time. It
    ''' returns True only when the send succeeds; on failure it returns the Boolean default False
    ''' and prints nothing.
    ''' </summary>
    Public Shared Function ReadDeviceDateTime(ByVal beforeSet As Boolean, ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As Boolean
        domcom5e.Set_DataAddr(&H0)
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "D4", ConstMifareBlockNr, retinfo) = True Then
            Dim i As Integer
            Dim arr(4) As Byte
            For i = 0 To 4
                ' Each pass takes one hex pair from the reply: i = 0 reads characters 1-2 and i =
                ' 4 reads characters 9-10, giving five bytes in arr.
                arr(i) = valHexStrB(Mid(retinfo, i * 2 + 1, 2))
            Next i
            Dim iDateTime As Integer
            ' The converter gets the byte array with 0 and 4. Its integer result is used as a
            ' count of seconds that is added to the 1970-01-01 base on the next lines.
            iDateTime = Converter.ByteArrayLoHiToInteger(arr, 0, 4)
            Dim dt1 As Date = New Date(1970, 1, 1, 0, 0, 0)
            dt1 = dt1.AddSeconds(iDateTime)
            ' ToLocalTime treats the Unspecified-kind value from the 1970 base as UTC.
            Dim dateTimeLocal As Date = dt1.ToLocalTime
            ' beforeSet only changes the prefix of the output line: ">>" when False and "<<" when
            ' True. The date text is the same either way.
            If beforeSet = False Then
                OnebuttongoF.AppendText(">> " & Translate("txt_DateTime") & ": " & dateTimeLocal & vbNewLine)
            Else
                OnebuttongoF.AppendText("<< " & Translate("txt_DateTime") & ": " & dateTimeLocal & vbNewLine)
            End If
            ReadDeviceDateTime = True
        End If
    End Function
    ''' <summary>
    ''' Returns True when the device's time-zone reply matches the local UTC time-zone string. On a
    ''' failed send it logs, prints a failure line and returns the default False.
    ''' </summary>
    Public Shared Function CompareDeviceTimeZone(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As Boolean
        Dim ret As Boolean
        ' ret is filled by Get_UTC_TimezoneInfo but not checked afterwards, so only the returned
        ' string takes part in the comparison.
        Dim utcTimezone = Get_UTC_TimezoneInfo(ret)
        domcom5e.Set_DataAddr(&H0)
        Dim retVal = Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "HA", ConstMifareBlockNr, retinfo)
        If retVal = False Then
            Call DisplayDebug("Command: 78 (GetTimeZoneInfo) failed.!", True)
            OnebuttongoF.AppendText(Translate("obgFailedTimDat") + vbNewLine)
            Exit Function
        End If

        ' Only the first 16 characters of each string are compared; anything after that in the
        ' reply or in the local string is ignored.
        CompareDeviceTimeZone = Mid(retinfo, 1, 16) = Mid(utcTimezone, 1, 16)
    End Function
    '----------------------------------------------------------------------------------------------------
    '- ReadProdData
    '- 
    '----------------------------------------------------------------------------------------------------
    Public Shared Function ReadProdData(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String) As Boolean
        ' Reads up to two production-data replies and fills SOLTEDORProddataSC from the first and
        ' SOLTEDORProddata from the second. It then shows a summary message box. It returns False
        ' only when a send fails, and True otherwise, even when no record could be parsed.
        Dim retinfo1 As String
        Dim retinfo2 As String
        Dim cmd1 As String
        Dim cmd2 As String
        Dim strRet As String
        Dim strHinweis As String
        Dim ProdSNr As String

        ProdSNr = ""
        retinfo1 = ""
        retinfo2 = ""
        cmd1 = ""
        ' cmd1 is set for types "48" and "26", but the send further down runs only for "48". For
        ' "26", retinfo1 therefore stays empty and the first record is never parsed.
        If DeviceTyp = "48" Or DeviceTyp = "26" Then
            cmd1 = "9"
        End If
        '--- Einfahrsensor-Set
        cmd2 = "Q"

        domcom5e.Set_DataAddr(&H0)
        If DeviceTyp = "48" Then
            If cmd1 <> "" Then
                If Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, cmd1, ConstMifareBlockNr, retinfo1) = False Then
                    ReadProdData = False
                    Exit Function
                End If
            End If
        End If
        ' The "Q" request is sent for every device type. A failure here ends the function without
        ' any message box.
        If Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, cmd2, ConstMifareBlockNr, retinfo2) = False Then
            ReadProdData = False
            Exit Function
        End If

        Dim ProdDateOK As Boolean
        Dim ProdDateOKNeu As Boolean
        ' A 68-character hex reply becomes 34 characters of text. The field cuts below cover
        ' exactly positions 1 to 34, the last one being Mid(strRet, 33, 2).
        If retinfo1.Length = 68 Then
            strRet = Hex2AsciiStr(retinfo1)
            ' A "." anywhere in the converted text rejects the whole record. ProdDateOK then stays
            ' False and SOLTEDORProddataSC is left unchanged.
            If InStr(strRet, ".") = 0 Then
                With SOLTEDORProddataSC
                    ._01_HW_M = Mid(strRet, 1, 2) '[0]
                    ._02_HW_E = Mid(strRet, 3, 2) '[1]
                    ._03_ProdJahr = Mid(strRet, 5, 2) '[2]
                    ._04_ProdTag = Mid(strRet, 7, 3) '[3]
                    ._05_ProdTyp = Mid(strRet, 10, 2) '[4]
                    ._06_ProdLfdNr = Mid(strRet, 12, 4) '[5]
                    ._07_ProdVariante = Mid(strRet, 16, 3)
                    ._08_ALen = Mid(strRet, 19, 3)
                    ._09_ILen = Mid(strRet, 22, 3)
                    ._10_KMat = Mid(strRet, 25, 8)
                    ._11_Reserve = Mid(strRet, 33, 2)
                End With
                ProdDateOK = True
            End If
        End If

        ' A 56-character reply becomes 28 characters. The fields run from position 1 to 28, ending
        ' with Mid(strRet, 27, 2).
        If retinfo2.Length = 56 Then
            strRet = Hex2AsciiStr(retinfo2)
            If InStr(strRet, ".") = 0 Then
                With SOLTEDORProddata
                    ._01_HW_M = Mid(strRet, 1, 2) '[0]
                    ._02_HW_E = Mid(strRet, 3, 2) '[1]
                    ._03_ProdJahr = Mid(strRet, 5, 2) '[2]
                    ._04_ProdTag = Mid(strRet, 7, 3) '[3]
                    ._05_ProdTyp = Mid(strRet, 10, 2) '[4]
                    ._06_ProdLfdNr = Mid(strRet, 12, 3) '[5]
                    ._07_TRS = Mid(strRet, 15, 1) '[5]
                    ._08_OEM = Mid(strRet, 16, 1) '[5]
                    ._09_ProdVariante = Mid(strRet, 17, 3)
                    ._10_ALen = Mid(strRet, 20, 3)
                    ._11_ILen = Mid(strRet, 23, 3)
                    ._12_X = Mid(strRet, 26, 1)
                    ._13_Reserve = Mid(strRet, 27, 2)
                    ' When the first record was valid, its outside and inside lengths replace the
                    ' ones just read. Otherwise an unset length of "FFF" is shown as "000".
                    If ProdDateOK = True Then
                        ._10_ALen = SOLTEDORProddataSC._08_ALen
                        ._11_ILen = SOLTEDORProddataSC._09_ILen
                    Else
                        If ._10_ALen = "FFF" Then
                            ._10_ALen = "000"
                        End If
                        If ._11_ILen = "FFF" Then
                            ._11_ILen = "000"
                        End If
                    End If
                    ' The body number joins year (2), day (3) and running number (3). For example,
                    ' "24" & "123" & "045" gives "24123045".
                    ProdSNr = ._03_ProdJahr & ._04_ProdTag & ._06_ProdLfdNr
                    ' _14_AIK holds the two lengths after valI and the body number, separated by
                    ' semicolons, in the order outside;inside;body number.
                    ._14_AIK = valI(._10_ALen) & ";" & valI(._11_ILen) & ";" & ProdSNr
                End With
                ProdDateOKNeu = True
            End If
        End If

        '--- 
        strHinweis = DeviceDesc & vbNewLine
        ' Message choice: if both records are valid, the text is built from the first record,
        ' including its _10_KMat. If only the second is valid, type "26" shows the device number
        ' and any other type shows body number and lengths. If neither is valid, an error text is
        ' shown in German or English, depending on LG_GR.
        If ProdDateOK = True And ProdDateOKNeu = True Then
            With SOLTEDORProddataSC
                strHinweis = Format2(DeviceDesc, ._10_KMat) & vbNewLine
                strHinweis = strHinweis & using1S(Translate("txt_BodyNo"), ProdSNr) & vbNewLine
                strHinweis = strHinweis & using1S(Translate("txt_LengthOutside"), ._08_ALen) &
                             " / " & using1S(Translate("txt_LengthInside"), ._09_ILen)
            End With

            MsgBox1(strHinweis, MsgBoxStyle.Information, "")
        Else
            If ProdDateOKNeu = True Then
                With SOLTEDORProddata
                    If DeviceTyp <> "26" Then
                        strHinweis = DeviceDesc & vbNewLine & using1S(Translate("txt_BodyNo"), ProdSNr) & vbNewLine
                        strHinweis = strHinweis & using1S(Translate("txt_LengthOutside"), ._10_ALen) & " / " &
                                     using1S(Translate("txt_LengthInside"), ._11_ILen)
                    Else
                        strHinweis = DeviceDesc & vbNewLine & using2S(Translate("txt_DeviceNo"), DeviceTyp, DeviceSNr) & vbNewLine
                    End If
                End With
                MsgBox1(strHinweis, MsgBoxStyle.Information, "")
            Else
                If LG_GR = True Then
                    strHinweis = strHinweis & "Fehler: Produktionsdaten wurden nicht gefunden.!"
                Else
                    strHinweis = strHinweis & "Error: Production data not found.!"
                End If
                MsgBox1(strHinweis, MsgBoxStyle.Exclamation, "")
            End If
        End If

        ReadProdData = True
    End Function


    '----------------------------------------------------------------------------------------------------
    '- SET_TZI
    '- Setze Tageszeitcodedaten bei Steuerung
    '----------------------------------------------------------------------------------------------------
    Public Shared Function SET_TZI(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String,
                                   ByVal TzCfgData As String) As Boolean
        ' Under the class's length rule, &H20 means TzCfgData must hold 32 bytes, which is 64 hex
        ' characters.
        Dim retinfo As String

        domcom5e.Set_DataAddr(&H20)
        domcom5e.Set_DataHexBuf(TzCfgData)
        retinfo = ""

        SET_TZI = Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "GA",
                              ConstMifareBlockNr, retinfo)
    End Function
    '----------------------------------------------------------------------------------------------------
    '- SET_DATETIME
    '- Setze Datum/Zeit bei Steuerung
    '----------------------------------------------------------------------------------------------------
    Public Shared Function SET_DATETIME(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String) As Boolean
        Dim retinfo As String
        Dim strDateTime As String

        ' The current UTC second count plus one goes into hex0LoHi with width 8, giving 4 bytes;
        ' that matches the &H4 address set below. For example, a count of 100 is sent as 101.
        strDateTime = hex0LoHi(GetSecondsSince1970(Date.UtcNow) + 1, 8)

        domcom5e.Set_DataAddr(&H4)
        domcom5e.Set_DataHexBuf(strDateTime)
        retinfo = ""

        SET_DATETIME = Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "C4", ConstMifareBlockNr, retinfo)
    End Function
    '----------------------------------------------------------------------------------------------------
    '- GET_DEVICEPARA
    '- Lese Geräteparameter
    '----------------------------------------------------------------------------------------------------
    Public Shared Function GET_DEVICEPARA(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String,
                                          Optional ByVal newDevice As Boolean = False) As String
        ' Returns the raw hex reply of command P6, or "" when the send fails. A caller cannot tell
        ' a failed send from an empty reply.
        Dim retinfo As String

        If newDevice = True Then
            ' For a new device, the source device is set and crypto, signature and nonce are
            ' switched off on domcom5e before the send. Nothing here restores those settings
            ' afterwards, so later calls run with them.
            Call domcom5e.Set_SourceDevice("01", "FFFFFFFF")
            domcom5e.RTI_Crypto = &H0
            domcom5e.RTI_Signature = &H0
            domcom5e.RTI_NonceEnabled = False
        End If

        domcom5e.Set_DataAddr(&H0)
        retinfo = ""

        If Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "P6",
                       ConstMifareBlockNr, retinfo) = False Then
            GET_DEVICEPARA = ""
        Else
            GET_DEVICEPARA = retinfo
        End If
    End Function
    '----------------------------------------------------------------------------------------------------
    '- GETSPECIAL_WeeklyShedules
    '- Lese Wochenpläne
    '----------------------------------------------------------------------------------------------------
    Public Shared Function GETSPECIAL_WeeklyShedules(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String) As String
        ' Same read pattern as GET_DEVICEPARA with command B6: it returns the reply on success and
        ' "" on failure.
        Dim retinfo As String

        domcom5e.Set_DataAddr(&H0)
        retinfo = ""

        If Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "B6", ConstMifareBlockNr,
                       retinfo) = False Then
            GETSPECIAL_WeeklyShedules = ""
            Exit Function
        Else
            GETSPECIAL_WeeklyShedules = retinfo
        End If
    End Function
    '----------------------------------------------------------------------------------------------------
    '- GET_ExtReader
    '- Lese Parameter des externen Lesers
    '----------------------------------------------------------------------------------------------------
    Public Shared Function GET_ExtReader(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String) As String
        ' Reads with command XA. The reply hex string is returned unchanged, and "" is returned
        ' when the send fails.
        Dim retinfo As String
        domcom5e.Set_DataAddr(&H0)
        retinfo = ""
        If Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "XA", ConstMifareBlockNr, retinfo) =
            False Then
            GET_ExtReader = ""
        Else
            GET_ExtReader = retinfo
        End If
    End Function
    Public Shared Function SET_ExtReader(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String,
                                         ByVal data As String) As Boolean
        ' &H10 under the length rule means data must be 16 bytes, which is 32 hex characters.
        domcom5e.Set_DataAddr(&H10)
        domcom5e.Set_DataHexBuf(data)
        Dim retinfo As String
        retinfo = ""
        If Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "YA", ConstMifareBlockNr, retinfo) =
            False Then
            SET_ExtReader = False
            Exit Function
        End If

        ' The address is reset to 0 only after a successful send. After a failure, the &H10
        ' setting is left on domcom5e.
        domcom5e.Set_DataAddr(&H0)
        SET_ExtReader = True
    End Function
    '----------------------------------------------------------------------------------------------------
    '- GET_VERSION
    '- Lese Versionnummer
    '----------------------------------------------------------------------------------------------------
    Public Shared Function GET_VERSION(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String) As String
        ' Command U with no payload. It returns the reply, or "" on failure.
        Dim retinfo As String

        domcom5e.Set_DataAddr(&H0)
        retinfo = ""

        If Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "U", ConstMifareBlockNr, retinfo) =
            False Then
            GET_VERSION = ""
        Else
            GET_VERSION = retinfo
        End If
    End Function
    '----------------------------------------------------------------------------------------------------
    '- GET_BATTERYDATA
    '- Lese Batteriespannung
    '----------------------------------------------------------------------------------------------------
    '---> Datenteil Set
    'xResetBatteryAfterRead: 0=NEIN  &H0
    '                        1=JA    &H1
    '---> Datenteil Get
    'xLoopCycles:            1 MSB           0..9
    'xLoopCycles:            2 LSB           0..9
    'xLoopThreshold:         1 MSB           0..9
    'xLoopThreshold:         2 LSB           0..9
    'xBatteryState:      1 Harzardheader, (nicht mitspeichern !!!)
    'xBatteryState:      2 Byte-Headername    (also nur 1 Byte speichern)
    'xBatteryState:      3 Byte-Headerwert    (also nur 1 Byte speichern)
    Public Shared Function GET_BATTERYDATA(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String,
                                           ByVal reset As Boolean) As String
        ' The one-byte payload matches the &H1 address: "01" when reset is True and "00"
        ' otherwise. It returns the reply, or "" on failure.
        Dim retinfo As String
        domcom5e.Set_DataAddr(&H1)
        If reset Then
            domcom5e.Set_DataHexBuf("01")
        Else
            domcom5e.Set_DataHexBuf("00")
        End If

        retinfo = ""

        If Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "Q6", ConstMifareBlockNr, retinfo) =
            False Then
            GET_BATTERYDATA = ""
        Else
            GET_BATTERYDATA = retinfo
        End If
    End Function
    '	Befehl: F4 (GetCards)
    Public Shared Function GET_CARDS(ByVal DeviceTyp As String, ByVal DeviceSNr As String, ByVal DeviceDesc As String,
                                     ByVal BlockNr As Integer) As DatasetAuthorisation()
        ' There are three outcomes: Nothing when the send fails, an empty array when the reply is
        ' empty, and otherwise one DatasetAuthorisation per record. Callers must check for Nothing
        ' before using Length.
        Dim ret() As DatasetAuthorisation = New DatasetAuthorisation() {}
        Dim anz As Integer
        Dim i As Integer
        Dim ii As Integer
        Dim retinfo As String
        retinfo = ""
        domcom5e.Set_DataAddr(&H3)
        ' BlockNr 0 selects the first three-byte request; any other value, negative ones included,
        ' selects the second. Both are three bytes, matching &H3.
        If BlockNr = 0 Then
            domcom5e.Set_DataHexBuf("0A0080")
        Else
            domcom5e.Set_DataHexBuf("0A0180")
        End If
        If Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "F4", ConstMifareBlockNr,
                       retinfo) = False Then
            GET_CARDS = Nothing
            Exit Function
        End If
        If Len(retinfo) = 0 Then
            GET_CARDS = ret
            Exit Function
        End If
        ' The first byte of the reply is the record count. A count of 0 makes the ReDim below
        ' produce an empty array, so the loop does not run.
        anz = valHexStrB(Mid(retinfo, 1, 2))
        ReDim ret(anz - 1)
        Dim tr As DatasetAuthorisation
        Dim arrByte(18 - 1) As Byte
        For i = 0 To anz - 1
            For ii = 0 To 18 - 1
                ' Records are 18 bytes, or 36 hex characters, and start after the two-character
                ' count. Byte ii of record i is at character 3 + i*36 + ii*2; for example, record
                ' 1, byte 0 is at character 39.
                arrByte(ii) = valHexStrB(Mid(retinfo, 3 + (i * 36) + (ii * 2), 2))
            Next ii
            tr = New DatasetAuthorisation
            ' The same arrByte buffer is refilled for every record before it is passed to
            ' FillFromBytes_Mifare.
            tr.FillFromBytes_Mifare(arrByte)
            ret(i) = tr
        Next
        GET_CARDS = ret
    End Function


    '----------------------------------------------------------------------------------------------------
    '- ProgrammDeleteAuthorizations
    '- Engueltiges Loeschen aller Zugangsberechtigungen
    '----------------------------------------------------------------------------------------------------
    Public Shared Function ProgrammDeleteAuthorizations(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As Boolean
        ' Deletes the authorizations with command H4. It returns True on success; on failure it
        ' logs, prints a connection error and returns the default False.
        domcom5e.Set_DataAddr(&H0)
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "H4", ConstMifareBlockNr, retinfo) = False Then
            Call DisplayDebug("Command: H (DeleteAllKeys) failed.!", True)
            OnebuttongoF.AppendText(Translate("txtBadConnection") + vbNewLine)
            Exit Function
        End If
        ProgrammDeleteAuthorizations = True
    End Function
    '	Befehl: E4 (AddTransponder)
    Public Shared Function ProgrammAuthorizations(ByVal count As Integer, ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As Boolean
        ' Uploads ELS_MOBILE.transponderList in batches of up to ten 18-byte records. The list
        ' must end with a Nothing entry: only that entry sends a partial batch and checks that the
        ' total sent equals count. It returns True only after that check passes or the list ends.
        Dim anzExec As Integer
        Dim cnt As Integer
        Dim i As Integer
        ' 184 bytes hold the 3 header bytes plus ten records of 18 bytes (183 bytes). Byte 0 is
        ' rewritten as the running record count, and bytes 1 and 2 keep their fixed values for
        ' every batch.
        Dim arrByte(183) As Byte
        Dim arrByteSend() As Byte
        Dim arrByteTrans(18) As Byte
        arrByte(0) = 0
        arrByte(1) = 1
        arrByte(2) = &H80
        Dim lastDataSet As Boolean = False
        For Each transponder In ELS_MOBILE.transponderList
            If transponder Is Nothing Then
                lastDataSet = True
            Else
                arrByteTrans = transponder.GetAsByteArray()
                For i = 0 To 18 - 1
                    ' Record n of the current batch goes at offset 3 + n*18, so the tenth record
                    ' (n = 9) fills bytes 165 to 182.
                    arrByte(3 + (anzExec * 18) + i) = arrByteTrans(i)
                Next i
                anzExec = anzExec + 1
                arrByte(0) = anzExec
            End If

            ' A batch is sent when it is full, or when the terminator is reached with at least one
            ' record waiting. A terminator with an empty batch sends nothing.
            If anzExec = 10 Or (lastDataSet And anzExec > 0) Then
                ReDim arrByteSend(3 + (anzExec * 18) - 1)
                For i = 0 To 3 + (anzExec * 18) - 1
                    arrByteSend(i) = arrByte(i)
                Next i

                ' The payload length is 3 + records*18: 183 for a full batch and 75 for four
                ' records. Both fit in the byte CByte needs.
                domcom5e.Set_DataAddr(CByte(3 + (anzExec * 18)))
                domcom5e.Set_DataHexBuf(arrByteSend)

                Do
                    If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "E4", ConstMifareBlockNr, retinfo) = True Then
                        ' The device answers with the number of records it accepted, as hex. A
                        ' full batch must come back as "0A"; any other value aborts the upload.
                        If anzExec = CByte("&H" & retinfo) Then
                            cnt = cnt + anzExec
                            anzExec = 0
                            OnebuttongoF.StatusBar(cnt / [count])
                            DoEvents()
                            ' The upload goes on only while STOP_Button is True. When it reads
                            ' False, the function leaves at once with the default False.
                            If OnebuttongoF.STOP_Button = False Then
                                Exit Function
                            End If

                            Exit Do
                        Else
                            Call DisplayDebug("Command: F (SetTransponder) failed.!", True)
                            OnebuttongoF.AppendText(Translate("txtBadConnection") + vbNewLine)
                            Exit Function
                        End If
                    Else
                        ' After a failed send, the user can retry. Yes jumps to NEXT_DO, and the
                        ' Do loop sends the same batch again; No aborts with a connection error.
                        If MsgBox1(Translate("txt_DialogRetry"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
                            GoTo NEXT_DO
                        Else
                            Call DisplayDebug("Command: F (SetTransponder) failed.!", True)
                            OnebuttongoF.AppendText(Translate("txtBadConnection") + vbNewLine)
                            Exit Function
                        End If
                    End If
NEXT_DO:
                Loop
            End If
            If lastDataSet Then
                ' At the terminator, the running total must equal count, or the function returns
                ' False. For example, count 25 needs batches of 10, 10 and 5.
                If Not cnt = [count] Then Exit Function
                Exit For
            End If
        Next
        ProgrammAuthorizations = True
    End Function

    Public Shared Function SET_SpezialTransponder(ByVal spezialTransponderList() As SpezialTransponder, ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As Boolean
        ' Sends every non-Nothing SpezialTransponder in one "\6" payload of 10 bytes each, behind
        ' a one-byte count. The device must echo that count for the function to return True.
        Dim arrDataAll() As Byte
        Dim arrDataTransponder() As Byte
        Dim cntTransponder As Integer = 0
        For Each st In spezialTransponderList
            If Not st Is Nothing Then
                cntTransponder = cntTransponder + 1
            End If
        Next
        ' ReDim with cnt*10 gives cnt*10 + 1 elements: one count byte plus 10 bytes per
        ' transponder, for example 31 bytes for three transponders.
        ReDim arrDataAll(cntTransponder * 10)
        arrDataAll(0) = cntTransponder
        cntTransponder = 0
        For Each st In spezialTransponderList
            If Not st Is Nothing Then
                arrDataTransponder = st.GetAsByteArray()
                For i = 0 To 9
                    arrDataAll(1 + cntTransponder * 10 + i) = arrDataTransponder(i)
                Next
                cntTransponder = cntTransponder + 1
            End If
        Next

        ' More than 25 transponders make the length 261 or more, and CByte then raises an
        ' OverflowException before anything is sent.
        domcom5e.Set_DataAddr(CByte(arrDataAll.Length))
        domcom5e.Set_DataHexBuf(arrDataAll)

        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "\6",
                       ConstMifareBlockNr, retinfo) = False Then
            Call DisplayDebug("Command: \6 (GetSpezialTransponder) failed.!", True)
            OnebuttongoF.AppendText(Translate("txtBadConnection") + vbNewLine)
            Return False
        End If
        ' The reply is read as a hex byte and compared with the number of transponders packed. A
        ' mismatch is treated like a failed send.
        If CByte("&H" & retinfo) <> cntTransponder Then
            Call DisplayDebug("Command: \6 (GetSpezialTransponder) failed.!", True)
            OnebuttongoF.AppendText(Translate("txtBadConnection") + vbNewLine)
            Return False
        End If
        DoEvents()
        Return True
    End Function

    Public Shared Function GET_SpezialTransponder(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As SpezialTransponder()
        ' Always returns a 10-slot array: entries the device did not report stay Nothing, and
        ' after a failed send all ten are Nothing.
        Dim ret(9) As SpezialTransponder
        Dim anz As Integer = 0
        Dim cnt As Integer = 0
        domcom5e.Set_DataAddr(&H1)
        domcom5e.Set_DataHexBuf("FF")
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "]6",
                       ConstMifareBlockNr, retinfo) = False Then
            Call DisplayDebug("Command: ]6 (GetSpezialTransponder) failed.!", True)
            OnebuttongoF.AppendText(Translate("txtBadConnection") + vbNewLine)
            Return ret
        End If
        ' The count is read only when the reply has at least four characters. A shorter reply
        ' leaves anz at 0 and returns ten empty slots.
        If retinfo.Length >= 4 Then
            anz = valHexStrB(Mid(retinfo, 1, 2))
        End If
        For cnt = 0 To anz - 1
            Dim st As New SpezialTransponder
            ' Each entry is 20 hex characters: type (2), transponder type (2), UID (14) and
            ' validation mode (2). Entry 1, for example, reads characters 23, 25, 27 and 41. A
            ' count above 10 would index past the end of ret.
            st.SpezialTransponderType = CByte("&H" & Mid(retinfo, 3 + (cnt * 20), 2))
            st.TransponderType = CByte("&H" & Mid(retinfo, 5 + (cnt * 20), 2))
            st.TransponderUID = Mid(retinfo, 7 + (cnt * 20), 14)
            st.TransponderValidationMode = CByte("&H" & Mid(retinfo, 21 + (cnt * 20), 2))
            ret(cnt) = st
        Next
        DoEvents()
        Return ret
    End Function
    '----------------------------------------------------------------------------------------------------
    '- ProgrammTimeZones
    '- Zeitzonen für spez. Devices eintragen
    '----------------------------------------------------------------------------------------------------
    Public Shared Function ProgrammTimeZones(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As Boolean
        ' Sends N4 and then S4, waits 20 ms between them, and only then uploads one weekly plan
        ' per stored slot 1 to 31. It returns True only after all 31 slots have been handled
        ' without a failed send or a stop.
        Dim i As Byte
        OnebuttongoF.AppendText(Translate("txtTimezones") & ".... ")
        DoEvents()

        domcom5e.Set_DataAddr(&H0)
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "N4", ConstMifareBlockNr, retinfo) = False Then
            Call DisplayDebug("Command: K4 (ClearWeeklyShedules) failed.!", True)
            OnebuttongoF.AppendText(vbNewLine & Translate("obgFailed") & " " & Translate("txtTimezone") & " " & -2 & vbNewLine)
            Exit Function
        End If
        Call Sleep(20)
        domcom5e.Set_DataAddr(&H0)
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "S4", ConstMifareBlockNr, retinfo) = False Then
            Call DisplayDebug("Command: K4 (ClearDailyShedules) failed.!", True)
            OnebuttongoF.AppendText(vbNewLine & Translate("obgFailed") & " " & Translate("txtTimezone") & " " & -2 & vbNewLine)
            Exit Function
        End If

        '--- alle Zeitzonen übertragen
        '--- Wochenpläne
        Dim dailySchedule = New DatasetDailySchedule()
        ' Each pass handles one slot: a slot with no stored data is skipped, but the progress bar
        ' still moves forward.
        For i = 1 To 31
            Dim weeklyScheduleData As DatasetWeeklySchedule = Nothing
            Dim dailyScheduleMo As DatasetDailySchedule = New DatasetDailySchedule()
            Dim dailyScheduleDi As DatasetDailySchedule = New DatasetDailySchedule()
            Dim dailyScheduleMi As DatasetDailySchedule = New DatasetDailySchedule()
            Dim dailyScheduleDo As DatasetDailySchedule = New DatasetDailySchedule()
            Dim dailyScheduleFr As DatasetDailySchedule = New DatasetDailySchedule()
            Dim dailyScheduleSa As DatasetDailySchedule = New DatasetDailySchedule()
            Dim dailyScheduleSo As DatasetDailySchedule = New DatasetDailySchedule()
            Dim dailyScheduleFe As DatasetDailySchedule = New DatasetDailySchedule()
            Dim daySchedule = DeviceTimeZoneDBConnector.Load(i)
            If (daySchedule IsNot Nothing) Then
                weeklyScheduleData = New DatasetWeeklySchedule()

                ' The daily schedule numbers for slot i are 2 + (i-1)*8 up to 9 + (i-1)*8: slot 1
                ' uses 2 to 9 and slot 31 uses 242 to 249, which still fits CByte.
                dailyScheduleMo.FillFromDatabase(CByte(2 + ((i - 1) * 8)), daySchedule.Day0TimeZoneFromTo1, daySchedule.Day0TimeZoneFromTo2, daySchedule.Day0TimeZoneFromTo3)
                dailyScheduleDi.FillFromDatabase(CByte(3 + ((i - 1) * 8)), daySchedule.Day1TimeZoneFromTo1, daySchedule.Day1TimeZoneFromTo2, daySchedule.Day1TimeZoneFromTo3)
                dailyScheduleMi.FillFromDatabase(CByte(4 + ((i - 1) * 8)), daySchedule.Day2TimeZoneFromTo1, daySchedule.Day2TimeZoneFromTo2, daySchedule.Day2TimeZoneFromTo3)
                dailyScheduleDo.FillFromDatabase(CByte(5 + ((i - 1) * 8)), daySchedule.Day3TimeZoneFromTo1, daySchedule.Day3TimeZoneFromTo2, daySchedule.Day3TimeZoneFromTo3)
                dailyScheduleFr.FillFromDatabase(CByte(6 + ((i - 1) * 8)), daySchedule.Day4TimeZoneFromTo1, daySchedule.Day4TimeZoneFromTo2, daySchedule.Day4TimeZoneFromTo3)
                dailyScheduleSa.FillFromDatabase(CByte(7 + ((i - 1) * 8)), daySchedule.Day5TimeZoneFromTo1, daySchedule.Day5TimeZoneFromTo2, daySchedule.Day5TimeZoneFromTo3)
                dailyScheduleSo.FillFromDatabase(CByte(8 + ((i - 1) * 8)), daySchedule.Day6TimeZoneFromTo1, daySchedule.Day6TimeZoneFromTo2, daySchedule.Day6TimeZoneFromTo3)
                ' The eighth daily schedule is filled from the same Day6 fields as the Sunday
                ' entry above it.
                dailyScheduleFe.FillFromDatabase(CByte(9 + ((i - 1) * 8)), daySchedule.Day6TimeZoneFromTo1, daySchedule.Day6TimeZoneFromTo2, daySchedule.Day6TimeZoneFromTo3)
                ' The weekly plan number is i + 1, which runs from 2 to 32. The shared empty
                ' dailySchedule fills the last two day slots.
                Call weeklyScheduleData.FillFromDatabase(CByte(i + 1), dailyScheduleMo, dailyScheduleDi, dailyScheduleMi, dailyScheduleDo, dailyScheduleFr, dailyScheduleSa, dailyScheduleSo, dailyScheduleFe, dailySchedule, dailySchedule)
            End If

            If weeklyScheduleData IsNot Nothing Then
                Dim cnt As Byte
                Dim arrByteSend() As Byte
                Dim arrCurrentDay(12) As Byte
                ' 105 bytes hold a count byte set to 8, followed by eight daily schedules of 13
                ' bytes each. Day cnt starts at 1 + cnt*13, so the eighth day takes bytes 92 to
                ' 104.
                ReDim arrByteSend(104)
                arrByteSend(0) = 8
                For cnt = 0 To 7
                    Select Case cnt
                        Case 0
                            arrCurrentDay = dailyScheduleMo.GetAsByteArray()
                        Case 1
                            arrCurrentDay = dailyScheduleDi.GetAsByteArray()
                        Case 2
                            arrCurrentDay = dailyScheduleMi.GetAsByteArray()
                        Case 3
                            arrCurrentDay = dailyScheduleDo.GetAsByteArray()
                        Case 4
                            arrCurrentDay = dailyScheduleFr.GetAsByteArray()
                        Case 5
                            arrCurrentDay = dailyScheduleSa.GetAsByteArray()
                        Case 6
                            arrCurrentDay = dailyScheduleSo.GetAsByteArray()
                        Case 7
                            arrCurrentDay = dailyScheduleFe.GetAsByteArray()
                    End Select
                    For i_bs = 0 To 12
                        arrByteSend(1 + (cnt * 13) + i_bs) = arrCurrentDay(i_bs)
                    Next i_bs
                Next

                domcom5e.Set_DataAddr(CByte(arrByteSend.Length))
                domcom5e.Set_DataHexBuf(arrByteSend)

                If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "P4",
                               ConstMifareBlockNr, retinfo) = False Then
                    Call DisplayDebug("Command: L (SetTimezones) failed.!", True)
                    OnebuttongoF.AppendText(vbNewLine & Translate("obgFailed") & " " & Translate("txtTimezone") & " " & CStr(i) & vbNewLine)
                    Exit Function
                End If


                ' The weekly plan payload is 12 bytes: a count of 1 followed by the first 11 bytes
                ' of the weekly dataset. It is sent with K4 after the daily schedules for the same
                ' slot.
                ReDim arrByteSend(11)
                arrByteSend(0) = &H1

                arrCurrentDay = weeklyScheduleData.GetAsByteArray()
                For cnt = 0 To 10
                    arrByteSend(1 + cnt) = arrCurrentDay(cnt)
                Next cnt

                domcom5e.Set_DataAddr(CByte(arrByteSend.Length))
                domcom5e.Set_DataHexBuf(arrByteSend)
                If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "K4",
                               ConstMifareBlockNr, retinfo) = False Then
                    Call DisplayDebug("Command: L (SetTimezones) failed.!", True)
                    OnebuttongoF.AppendText(vbNewLine & Translate("obgFailed") & " " & Translate("txtTimezone") & " " & CStr(i) & vbNewLine)
                    Exit Function
                End If
            End If

            ' Progress is the slot number over 31, so slot 31 shows 1. The 20 ms pause and the
            ' STOP_Button check run after every slot.
            OnebuttongoF.StatusBar(i / 31.0)
            Call Pause(20)
            If OnebuttongoF.STOP_Button = False Then
                Exit Function
            End If
        Next i
        OnebuttongoF.AppendText(" " & Translate("obgSuccess") & vbNewLine)
        ProgrammTimeZones = True
    End Function
    '----------------------------------------------------------------------------------------------------
    '- ClearHolidays
    '- Feiertage loeschen
    '----------------------------------------------------------------------------------------------------
    Public Shared Function ClearHolidays(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As Boolean

        ' Sends X4 with no payload. On success it fills the progress bar and returns True; on
        ' failure it prints a line and returns the default False.
        OnebuttongoF.AppendText(Translate("txtHolidays") & " " & Translate("subDelete") & ".... ")
        DoEvents()

        domcom5e.Set_DataAddr(&H0)
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "X4", ConstMifareBlockNr, retinfo) = False Then
            Call DisplayDebug("Command: X4 (ClearHolidays) failed.!", True)
            OnebuttongoF.AppendText(vbNewLine & Translate("obgFailed") & " " & Translate("txtHolidays") & " " & Translate("subDelete") & vbNewLine)
            Exit Function
        End If

        OnebuttongoF.StatusBar(1)
        OnebuttongoF.AppendText(Translate("obgSuccess") & vbNewLine)
        ClearHolidays = True
    End Function
    '----------------------------------------------------------------------------------------------------
    '- ProgrammHolidays
    '- Feiertage eintragen
    '----------------------------------------------------------------------------------------------------
    Public Shared Function ProgrammHolidays(ByVal offset As Integer, ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As Integer
        ' Loads holiday slots 0 to 31 and sends those dated today or later with command U4. It
        ' returns how many were sent, or -1 if a send fails.
        OnebuttongoF.AppendText(Translate("txtHolidays") & ".... ")
        DoEvents()

        Dim listVacations(31) As DatasetVacation
        Dim oneVacation As DatasetVacation
        Dim counter As Integer = 0
        Dim cnt As Integer = 0
        For i = 0 To 31
            Dim vc = HolidayDBConnector.Load(CByte(i))
            If vc IsNot Nothing Then
                ' The date text is built from Century & Year & "-" & Month & "-" & Day. For
                ' example, "20", "25", "3", "7" gives "2025-3-7 00:00:00". A holiday dated today
                ' is kept.
                If DateTime.Compare(CDate(String.Format("{0}{1}-{2}-{3} 00:00:00", vc.Day.Century, vc.Day.Year, vc.Day.Month, vc.Day.Day)), Date.Today) >= 0 Then
                    oneVacation = New DatasetVacation()
                    ' Holidays are numbered from offset upwards in the order kept. With offset 5,
                    ' the first kept holiday is 5 and the next is 6.
                    oneVacation.FillFromDatabase(vc, CByte(offset + counter))
                    listVacations(counter) = oneVacation
                    counter = counter + 1
                End If
            End If
        Next

        Dim cntHoli As Integer = counter
        Dim anzExec As Integer
        anzExec = 1
        ' At most 22 holidays of 8 bytes fit in one send (1 + 22*8 = 177 bytes). With up to 32
        ' kept holidays, a second send is needed above 22.
        If cntHoli > 22 Then
            anzExec = 2
        End If
        Dim i1 As Integer
        If cntHoli > 0 Then
            Dim arrByte() As Byte
            Dim arrVac() As Byte
            Dim anz As Integer
            For i1 = 1 To anzExec
                anz = cntHoli
                ' Example with 30 holidays: the first pass sends 22 and leaves 8; the second pass
                ' sends list entries 22 to 29.
                If anz > 22 Then
                    anz = 22
                    cntHoli = cntHoli - 22
                End If

                ReDim arrByte(1 + (anz * 8) - 1)
                arrByte(0) = CByte(anz)

                For i = 0 To anz - 1
                    oneVacation = listVacations(i + ((i1 - 1) * 22))
                    arrVac = oneVacation.GetAsByteArray()
                    For cnt = 0 To 7
                        arrByte(1 + (i * 8) + cnt) = arrVac(cnt)
                    Next cnt
                Next i

                domcom5e.Set_DataAddr(CByte(arrByte.Length))
                domcom5e.Set_DataHexBuf(arrByte)
                If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "U4", ConstMifareBlockNr, retinfo) = False Then
                    Call DisplayDebug("Command: U4 (SetHolidays) failed.!", True)
                    OnebuttongoF.AppendText(vbNewLine & Translate("obgFailed") & " " & Translate("txtHolidays") & vbNewLine)
                    ProgrammHolidays = -1
                    Exit Function
                End If
            Next i1
        End If
        OnebuttongoF.StatusBar(1)
        OnebuttongoF.AppendText(Translate("obgSuccess") & vbNewLine)
        ProgrammHolidays = counter
    End Function

    '----------------------------------------------------------------------------------------------------
    '- ProgrammVacations
    '- Ferien eintragen
    '----------------------------------------------------------------------------------------------------
    Public Shared Function ProgrammVacations(ByVal offset As Integer, ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As Integer
        ' Same as ProgrammHolidays, over vacation slots 0 to 14, also with command U4. A vacation
        ' is kept if its start or its end is today or later, so a vacation already in progress is
        ' still sent.
        OnebuttongoF.AppendText(Translate("txtVacations") & ".... ")
        DoEvents()

        Dim listVacations(14) As DatasetVacation
        Dim oneVacation As DatasetVacation
        Dim counter As Integer = 0
        Dim cnt As Integer = 0
        For i = 0 To 14
            Dim vc = VacationDBConnector.Load(CByte(i))
            If vc IsNot Nothing Then
                Dim start = CDate(String.Format("{0}{1}-{2}-{3} 00:00:00", vc.StartDay.Century, vc.StartDay.Year, vc.StartDay.Month, vc.StartDay.Day))
                Dim endd = CDate(String.Format("{0}{1}-{2}-{3} 00:00:00", vc.EndDay.Century, vc.EndDay.Year, vc.EndDay.Month, vc.EndDay.Day))
                If DateTime.Compare(start, Date.Today) >= 0 Or DateTime.Compare(endd, Date.Today) >= 0 Then
                    oneVacation = New DatasetVacation()
                    ' The offset lets numbering continue after other entries: offset 10 with three
                    ' vacations numbers them 10, 11 and 12.
                    oneVacation.FillFromDatabase(vc, CByte(offset + counter))
                    listVacations(counter) = oneVacation
                    counter = counter + 1
                End If
            End If
        Next

        Dim anzExec As Integer
        anzExec = 1
        ' With at most 15 slots, counter never exceeds 15, so one send always carries every kept
        ' vacation. For example, three vacations make a 25-byte payload.
        If counter > 22 Then
            anzExec = 2
        End If
        Dim i1 As Integer
        If counter > 0 Then
            Dim arrByte() As Byte
            Dim arrVac() As Byte
            For i1 = 1 To anzExec

                ReDim arrByte(1 + (counter * 8) - 1)
                arrByte(0) = CByte(counter)

                For i = 0 To counter - 1
                    oneVacation = listVacations(i + ((i1 - 1) * 22))
                    arrVac = oneVacation.GetAsByteArray()
                    For cnt = 0 To 7
                        arrByte(1 + (i * 8) + cnt) = arrVac(cnt)
                    Next cnt
                Next i

                domcom5e.Set_DataAddr(CByte(arrByte.Length))
                domcom5e.Set_DataHexBuf(arrByte)
                If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "U4", ConstMifareBlockNr, retinfo) = False Then
                    Call DisplayDebug("Command: P8 (SetVacations) failed.!", True)
                    OnebuttongoF.AppendText(vbNewLine & Translate("obgFailed") & " " & Translate("txtVacations") & vbNewLine)
                    ProgrammVacations = -1
                    Exit Function
                End If
            Next i1
        End If
        OnebuttongoF.StatusBar(1)
        OnebuttongoF.AppendText(Translate("obgSuccess") & vbNewLine)
        ProgrammVacations = counter
    End Function

    ''' <summary>
    ''' Reads the device event log into eventList in chunks, saves it through DeviceEventDBConnector
    ''' and, in debug mode, shows it in events2F. It returns False as soon as a send fails.
    ''' </summary>
    Public Shared Function ReadEvents(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As Boolean
        OnebuttongoF.AppendText(Translate("obgReadingEvents") & "... ")
        OnebuttongoF.StatusBar(0)

        If events2F_loaded Then
            events2F.Unload()
        End If

        LoopActive = True
        DoEvents()

        domcom5e.Set_DataAddr(&H0)
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "VA", ConstMifareBlockNr, retinfo) = False Then
            Call DisplayDebug("Command: VA (GetEventCNT) failed.!", True)
            OnebuttongoF.AppendText(vbNewLine & Translate("obgFailed") & " " & Translate("txtBadConnection") & vbNewLine)
            Return False
        End If
        ' The VA reply holds two 8-character counters: characters 1 to 8 are read as lgEnd and
        ' characters 9 to 16 as lgStart.
        Dim lgEnd = valH8LoHi(Mid(retinfo, 1, 8))
        Dim lgStart = valH8LoHi(Mid(retinfo, 9, 8))
        ' eventList has 2001 slots, so a read of more than 2001 events would run past its end.
        eventList = New DatasetEvent(2000) {}
        Dim arrByte As Byte() = {&H0, 0, 0, 0, 0, 0, 0, 0}
        Dim anzEventsGot As Integer
        Dim cnt As Integer = 0
        Dim evCntGes As Integer = 0
        Dim cont As Boolean = True
        While (cont)
            ' arrByte serves only for its length of 8, which matches the two 8-hex-character
            ' counters sent as payload: the next start position and lgEnd.
            domcom5e.Set_DataAddr(CByte(arrByte.Length))
            domcom5e.Set_DataHexBuf(hex0LLoHi((lgStart + evCntGes), 8) & hex0LLoHi(lgEnd, 8))
            If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "UA", ConstMifareBlockNr, retinfo) = False Then
                Call DisplayDebug("Command: VA (GetEventCNT) failed.!", True)
                OnebuttongoF.AppendText(vbNewLine & Translate("obgFailed") & " " & Translate("txtBadConnection") & vbNewLine)
                cont = False
                Return False
            End If
            ' Each UA reply carries the number of events it holds at characters 21 to 28. A count
            ' of 0 ends the loop, and so does reaching lgEnd.
            anzEventsGot = valH8LoHi(Mid(retinfo, 21, 8))
            evCntGes = evCntGes + anzEventsGot
            If anzEventsGot = 0 Then
                cont = False
                Exit While
            End If

            ' Events start at character 29, after a 14-byte header, so the array is the reply's
            ' byte count minus 14. For example, 84 characters (42 bytes) give 28 bytes for two
            ' events. More than 18 events in one reply overflow CByte.
            Dim arrAllEvents(CByte((retinfo.Length / 2) - 1 - 14)) As Byte

            Dim i As Integer
            For i = 0 To arrAllEvents.Length - 1
                ' The assignment relies on Option Strict Off to turn the "&H"-prefixed string into
                ' a Byte.
                arrAllEvents(i) = "&H" & Mid(retinfo, 29 + i * 2, 2)
            Next
            Dim arrOneEvent() As Byte
            Dim o As Integer
            For o = 0 To anzEventsGot - 1
                ReDim arrOneEvent(14 - 1)
                For i = 0 To 14 - 1
                    arrOneEvent(i) = arrAllEvents(i + o * 14)
                Next
                Dim event1 = New DatasetEvent
                ' Events are numbered from lgStart onwards in reading order, so the third event
                ' read gets lgStart + 2.
                event1.FillFromBytes_Mifare(lgStart + cnt, arrOneEvent, deviceTyp)
                eventList(cnt) = event1
                cnt = cnt + 1
            Next

            ' Progress is the events read divided by lgEnd - lgStart; the + 1 - 1 cancels out.
            OnebuttongoF.StatusBar(cnt / (lgEnd - lgStart) + 1 - 1)
            DoEvents()
        End While
        DeviceEventDBConnector.SaveEvents(valHexStrB(deviceTyp), valHexStrI(deviceSNr), eventList)
        If DO_DEBUGMODE Then
            LoopActive = False
            Call OnebuttongoF.DoEventsEvent()
            events2F.Tag = CStr(evCntGes)
            events2F.lv1.Tag = deviceTyp
            events2F.Show()
        End If


        ReadEvents = True
    End Function
    '----------------------------------------------------------------------------------------------------
    '- ResetToFactoryDefaults
    '- Auf Werkseinstellungen zurücksetzen
    '----------------------------------------------------------------------------------------------------
    Public Shared Function ResetToFactoryDefaults(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As Boolean
        ' Sends N8 with a fixed zero-filled payload that carries the device type and serial
        ' number. It returns the send result as True or False.
        domcom5e.Set_DataAddr(&H12)
        domcom5e.Set_DataHexBuf("00" & deviceTyp & deviceSNr & "000000000000000000000000")
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "N8", ConstMifareBlockNr, retinfo) = False Then
            ResetToFactoryDefaults = False
        Else
            ResetToFactoryDefaults = True
        End If
    End Function
    '----------------------------------------------------------------------------------------------------
    '- GETALIVE 
    '- Versioninfo lesen
    '----------------------------------------------------------------------------------------------------
    Public Shared Function GetAlive(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByRef retinfo As String) As Boolean
        ' retinfo is ByRef here, so the caller receives the B2 reply.
        domcom5e.Set_DataAddr(&H12)
        domcom5e.Set_DataHexBuf("00" & deviceTyp & "00000000000000000000000000000000")
        GetAlive = Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "B2", ConstMifareBlockNr, retinfo)
    End Function
    '----------------------------------------------------------------------------------------------------
    '- ProgrammDeleteRouting
    '- Lösche Routingeinträge
    '----------------------------------------------------------------------------------------------------
    Public Shared Function ProgrammDeleteRouting(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As Boolean
        ' Before the N8 send, the source device is set and crypto, signature and nonce are
        ' disabled, like GET_DEVICEPARA does for new devices. These settings remain on domcom5e
        ' after the call.
        Call domcom5e.Set_SourceDevice("01", "FFFFFFFF")
        domcom5e.RTI_Crypto = &H0
        domcom5e.RTI_Signature = &H0
        domcom5e.RTI_NonceEnabled = False

        domcom5e.Set_DataAddr(&H12)
        domcom5e.Set_DataHexBuf("00" & deviceTyp & deviceSNr & "000000000000000000000000")
        ' A fixed description literal is passed instead of deviceDesc.
        If Send_SoltedorCom(deviceTyp, deviceSNr, "ELS Card Reader 24", "N8",
                       ConstMifareBlockNr, retinfo) = False Then
            ProgrammDeleteRouting = False
        Else
            ProgrammDeleteRouting = True
        End If
    End Function
    '----------------------------------------------------------------------------------------------------
    '- ProgrammSetMasterRouting
    '- Setze Master-Routing
    '----------------------------------------------------------------------------------------------------
    Public Shared Function ProgrammSetMasterRouting(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal devicePublicKey As String,
        ByVal objectID As String,
                                                    ByVal publicKey As String, ByVal retinfo As String) As Boolean
        Dim responseNonce As String
        responseNonce = "0000000000000000000000000000000000000000000000000000000000000000"

        ' Uses the same source-device and plain (no crypto, no signature, no nonce) settings as
        ' ProgrammDeleteRouting, and they also stay set afterwards.
        Call domcom5e.Set_SourceDevice("01", "FFFFFFFF")
        domcom5e.RTI_Crypto = &H0
        domcom5e.RTI_Signature = &H0
        domcom5e.RTI_NonceEnabled = False

        domcom5e.Set_DataAddr(&H5D)
        ' Type "24" selects one fixed payload variant and every other type the second. The two
        ' differ only in the two middle fields.
        If deviceTyp = "24" Then
            domcom5e.Set_DataHexBuf("FE" & "01" & objectID & publicKey & "00000000" & "010101" & "01" & "01" & "020000000000" & responseNonce & "0000000000000000")
        Else
            domcom5e.Set_DataHexBuf("FE" & "01" & objectID & publicKey & "00000000" & "010101" & "01" & "00" & "0100FFFF0000" & responseNonce & "0000000000000000")
        End If
        If Send_SoltedorCom(deviceTyp, deviceSNr, "ELS Card Reader 24", "K2", ConstMifareBlockNr, retinfo) = False Then
            ProgrammSetMasterRouting = False
        Else
            ProgrammSetMasterRouting = True
        End If
    End Function


    Public Shared Function ClassicTransponerRead(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByRef retinfo As String) As Boolean
        ' retinfo is ByRef, so the IA reply goes back to the caller. A failed send is logged and
        ' returns False.
        domcom5e.Set_DataAddr(&H13)
        domcom5e.Set_DataHexBuf("03000000000000000000000000000000000000")
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "IA", ConstMifareBlockNr, retinfo) = False Then
            Call DisplayDebug("Command: IA (Transponder read) failed.!", True)
            Return False
        End If
        Return True
    End Function

    Public Shared Function ClassicTransponerDataRead(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal dataset As DatasetClassicTransponderRead, ByRef retinfo As String) As Boolean
        ' The address is the dataset's byte count, so a dataset longer than 255 bytes makes CByte
        ' overflow. The PA reply goes back to the caller through the ByRef retinfo.
        domcom5e.Set_DataAddr(CByte(dataset.GetAsByteArray().Length))
        domcom5e.Set_DataHexBuf(dataset.GetAsByteArray())
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "PA", ConstMifareBlockNr, retinfo) = False Then
            Call DisplayDebug("Command: PA (Transponder data write) failed.!", True)
            Return False
        End If
        Return True
    End Function

    Public Shared Function ClassicTransponerDataWrite(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal dataset As DatasetClassicTransponderWrite, ByVal retinfo As String) As Boolean
        ' Same payload handling as ClassicTransponerDataRead with command LA. A failed send
        ' returns the default False.
        domcom5e.Set_DataAddr(CByte(dataset.GetAsByteArray().Length))
        domcom5e.Set_DataHexBuf(dataset.GetAsByteArray())
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "LA", ConstMifareBlockNr, retinfo) = False Then
            Call DisplayDebug("Command: LA (Transponder data read) failed.!", True)
            Exit Function
        End If
        ClassicTransponerDataWrite = True
    End Function


    '-----------------------------------------------------------------------------------
    '- ProgrammBlackList_Mifare
    '- Sperrliste eintragen
    '-----------------------------------------------------------------------------------
    Public Shared Function ProgrammBlackList_Mifare(ByVal count As Integer, ByVal isVirtualDevice As Boolean, ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal retinfo As String) As Boolean
        ' Same batching, header bytes, acknowledgement check, retry prompt and stop handling as
        ' ProgrammAuthorizations, here over ELS_MOBILE.blacklistTransponder with command E4. The
        ' list must end with a Nothing entry for a partial last batch to be sent and the total
        ' checked against count.
        Dim anzExec As Integer
        Dim cnt As Integer
        Dim i As Integer
        Dim arrByte(183) As Byte
        Dim arrByteSend() As Byte
        Dim arrByteTrans(18) As Byte
        arrByte(0) = 0
        arrByte(1) = 1
        arrByte(2) = &H80
        Dim lastDataSet As Boolean = False
        For Each blacklist In ELS_MOBILE.blacklistTransponder
            If blacklist Is Nothing Then
                lastDataSet = True
            Else
                arrByteTrans = blacklist.GetAsByteArray()
                For i = 0 To 18 - 1
                    arrByte(3 + (anzExec * 18) + i) = arrByteTrans(i)
                Next i
                anzExec = anzExec + 1
                arrByte(0) = anzExec
            End If

            If anzExec = 10 Or (lastDataSet And anzExec > 0) Then
                ReDim arrByteSend(3 + (anzExec * 18) - 1)
                For i = 0 To 3 + (anzExec * 18) - 1
                    arrByteSend(i) = arrByte(i)
                Next i

                domcom5e.Set_DataAddr(CByte(3 + (anzExec * 18)))
                domcom5e.Set_DataHexBuf(arrByteSend)

                Do
                    If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "E4", ConstMifareBlockNr, retinfo) = True Then
                        If anzExec = CByte("&H" & retinfo) Then
                            cnt = cnt + anzExec
                            anzExec = 0
                            OnebuttongoF.StatusBar(cnt / [count])
                            DoEvents()
                            If OnebuttongoF.STOP_Button = False Then
                                Exit Function
                            End If

                            Exit Do
                        Else
                            Call DisplayDebug("Command: F (SetTransponder) failed.!", True)
                            OnebuttongoF.AppendText(Translate("txtBadConnection") + vbNewLine)
                            Exit Function
                        End If
                    Else
                        If MsgBox1(Translate("txt_DialogRetry"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
                            GoTo NEXT_DO
                        Else
                            Call DisplayDebug("Command: F (SetTransponder) failed.!", True)
                            OnebuttongoF.AppendText(Translate("txtBadConnection") + vbNewLine)
                            Exit Function
                        End If
                    End If
NEXT_DO:
                Loop
            End If
            If lastDataSet Then
                If Not cnt = [count] Then Exit Function
                Exit For
            End If
        Next
        ProgrammBlackList_Mifare = True
    End Function


    '----------------------------------------------------------------------------------------------------
    '- GET_EEPROMDATA
    '- Servicedaten lesen
    '- 
    '----------------------------------------------------------------------------------------------------
    Public Shared Function GET_EEPROMDATA(ByVal DeviceTyp As String, ByVal DeviceSNr As String,
                                          ByVal DeviceDesc As String, ByVal dataLength As Byte,
                                          ByVal dataAddress As Integer) As String
        Return ""
    End Function
    '----------------------------------------------------------------------------------------------------
    '- Get_SFDivRead
    '- Lesen diverser Sonderfunktionsparameter
    '----------------------------------------------------------------------------------------------------
    Public Shared Function Get_SFDivRead(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String) As String
        ' Sends E6 with no payload. It returns the reply, or "" when the send fails.
        Dim retinfo As String = ""

        domcom5e.Set_DataAddr(&H0)
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "E6", ConstMifareBlockNr, retinfo) = False Then
            Get_SFDivRead = ""
        Else
            Get_SFDivRead = retinfo
        End If

    End Function
    '----------------------------------------------------------------------------------------------------
    '- Set_SFDivRead
    '- Schreiben diverser Sonderfunktionsparameter
    '----------------------------------------------------------------------------------------------------
    Public Shared Function Set_SFDivRead(ByVal deviceTyp As String, ByVal deviceSNr As String, ByVal deviceDesc As String, ByVal xData As String) As String
        Dim retinfo As String = ""
        ' &H19 under the length rule means xData must be 25 bytes, which is 50 hex characters. The
        ' function returns "OK" on success and "" on failure, never the device reply.
        domcom5e.Set_DataAddr(&H19)
        domcom5e.Set_DataHexBuf(xData)
        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "D6", ConstMifareBlockNr, retinfo) = False Then
            Set_SFDivRead = ""
        Else
            Set_SFDivRead = "OK"
        End If

    End Function
    '----------------------------------------------------------------------------------------------------
    '- SET_SpeciaFunctionTimes
    '- Setze die Zustands bei Steuerung
    '----------------------------------------------------------------------------------------------------
    Public Shared Function SET_SpeciaFunctionTimes(ByVal DeviceTyp As String, ByVal DeviceSNr As String,
                                                   ByVal DeviceDesc As String, ByVal xData As String) As Boolean
        Dim retinfo As String

        ' &HC under the length rule means xData must be 12 bytes, which is 24 hex characters. The
        ' M6 result is returned directly.
        domcom5e.Set_DataAddr(&HC)
        domcom5e.Set_DataHexBuf(xData)
        retinfo = ""

        SET_SpeciaFunctionTimes = Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "M6",
                                              ConstMifareBlockNr, retinfo)
    End Function
    '----------------------------------------------------------------------------------------------------
    '- GET_SpeciaFunctionTimes
    '- Lese die Sonderzustandszeit
    '----------------------------------------------------------------------------------------------------
    Public Shared Function GET_SpeciaFunctionTimes(ByVal DeviceTyp As String, ByVal DeviceSNr As String,
                                                   ByVal DeviceDesc As String) As String
        Dim retinfo As String
        ' Sends N6 with no payload. It returns the reply, or "" when the send fails.
        domcom5e.Set_DataAddr(&H0)
        retinfo = ""
        If Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "N6", ConstMifareBlockNr, retinfo) =
            False Then
            GET_SpeciaFunctionTimes = ""
        Else
            GET_SpeciaFunctionTimes = retinfo
        End If

    End Function
End Class
