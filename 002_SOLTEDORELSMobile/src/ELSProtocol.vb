' Shared helpers that each run one device command, or a series of numbered blocks, through
' domcom.Send_SoltedorCom and turn the outcome into a Boolean, a reply string or a card array.
' Every call first sets the EEPROM address on the shared domcom.domcom4 object, and some also set
' a hex buffer, key buffers or counters, because the send reads that shared state; setup must
' therefore come right before the send it belongs to. Progress and errors are written to
' OnebuttongoF, DisplayDebug and MsgBox1 dialogs. The multi-block writers and readers pause 20
' between blocks, update the status bar, offer a retry prompt and stop when OnebuttongoF reports
' the stop state.
Option Strict Off
Option Explicit On

Imports SOLTEDOR.ELS.Mobile.Objects
Imports Devices

''' <summary>
''' Shared wrappers around Send_SoltedorCom. Each method sets up domcom4, sends one command or a series
''' of blocks, and reports the outcome as progress text in OnebuttongoF.
''' </summary>
Public Class ELSProtocol

    ''' <summary>
    ''' Sends command "X" with the default address setup and returns the send result unchanged.
    ''' </summary>
    Public Shared Function SoftReset(deviceTyp As String, deviceSNr As String, deviceDesc As String, retinfo As String) As Boolean

        ' Resets the shared address to the default 0/-1 so that no setting left over from an
        ' earlier command is sent with this one.
        domcom.domcom4.Set_EpromAddr(0, -1)

#Disable Warning BC42016 ' Umwandlung von "String" in "Integer".
        SoftReset = domcom.Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "X", -1, retinfo)
#Enable Warning BC42016 ' Umwandlung von "String" in "Integer".
    End Function

    ''' -------------------------------------------------------------------------------------
    ''' <summary>
    ''' Lese Datum und Zeit aus Protokollbyte E (Device muss aktiviert sein!)
    ''' ---------------------------------------------------------------------------------- </summary>
    Public Shared Function ReadDeviceDateTime(beforeSet As Boolean, deviceTyp As String, deviceSNr As String, deviceDesc As String, retinfo As String) As Boolean

        ' A send failure leaves the result at its default False, and nothing is appended to the
        ' output.
        domcom.domcom4.Set_EpromAddr(0, -1)
#Disable Warning BC42016 ' Umwandlung von "String" in "Integer".
        If domcom.Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "E", -1, retinfo) <> True Then

#Enable Warning BC42016 ' Umwandlung von "String" in "Integer".

        Else

            ' The date text is only shown for a 43-character reply whose first character is a
            ' digit from 0 to 6 followed by a space; any other reply is skipped without a message.
            Select Case retinfo.Length()
                Case 43 'Nettodatenlänge
                    Select Case Mid(retinfo, 1, 2)
                        Case "0 ", "1 ", "2 ", "3 ", "4 ", "5 ", "6 "
                            Dim l As Integer = valI(Mid(retinfo, 1, 1))

                            ' The 19 characters after that prefix are shown with ">>" for a read
                            ' after setting the time and "<<" for a read before it, so both
                            ' readings can be told apart in the output.
                            If beforeSet = False Then
                                OnebuttongoF.AppendText(">> " + Translation.Translate("txt_DateTime") + ": " + Mid(retinfo, 3, 19) + Chr(13) + Chr(10))
                            Else
                                OnebuttongoF.AppendText("<< " + Translation.Translate("txt_DateTime") + ": " + Mid(retinfo, 3, 19) + Chr(13) + Chr(10))
                            End If

                    End Select
            End Select
            ' Returns True for every successful send, whether or not the reply matched the
            ' expected format.
            ReadDeviceDateTime = True
        End If
    End Function
    ''' <summary>
    ''' Returns True only when the first 16 characters of the device's command "78" reply equal the
    ''' first 16 characters of the local UTC time zone text; a failed send returns False and reports
    ''' the time/date failure.
    ''' </summary>
    Public Shared Function CompareDeviceTimeZone(deviceTyp As String, deviceSNr As String, deviceDesc As String, retinfo As String) As Boolean
        Dim hasTZ As Boolean
        Dim TZInfo As String = Get_UTC_TimezoneInfo(hasTZ)

        domcom.domcom4.Set_EpromAddr(0, -1) 'default

        If Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "78", -1, retinfo) <> True Then
            DisplayDebug("Command: 78 (GetTimeZoneInfo) failed.!", True)
            OnebuttongoF.AppendText(Translation.Translate("obgFailedTimDat") + Chr(13) + Chr(10))
        Else
            CompareDeviceTimeZone = Mid(retinfo, 1, 16) = Mid(TZInfo, 1, 16)

        End If
    End Function
#Region "Write to Device"
    Public Shared Function WriteIdData(data As String, deviceTyp As String, deviceSNr As String, deviceDesc As String, retinfo As String) As Boolean

        ' Start address 12. The address and the hex buffer must both be set before Send_SoltedorCom.
        domcom.domcom4.Set_EpromAddr(12, -1) 'set start adress   

        ' The data string goes into the shared hex buffer that the following "U8" send transmits
        ' from address 12.
        domcom.domcom4.Set_EpromHexBuf(data)
#Disable Warning BC42016 ' Umwandlung von "String" in "Integer".
        If domcom.Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "U8" + ChrW(176), -1, retinfo) <> True Then
#Enable Warning BC42016 ' Umwandlung von "String" in "Integer".
            DisplayDebug("Command: U8 (SetTrspMode) failed.!", True)

            OnebuttongoF.AppendText(Translation.Translate("txtBadConnection") + Chr(13) + Chr(10))
        Else
            WriteIdData = True

        End If

    End Function

    ''' <summary>
    ''' Same pattern as WriteIdData, but it writes from address 1 with command "H8"; a failed send
    ''' reports a bad connection and returns False.
    ''' </summary>
    Public Shared Function WriteRspMode(data As String, deviceTyp As String, deviceSNr As String, deviceDesc As String, retinfo As String) As Boolean

        domcom.domcom4.Set_EpromAddr(1, -1) 'set start adress   
        domcom.domcom4.Set_EpromHexBuf(data)
#Disable Warning BC42016 ' Umwandlung von "String" in "Integer".
        If domcom.Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "H8" + ChrW(176), -1, retinfo) <> True Then
#Enable Warning BC42016 ' Umwandlung von "String" in "Integer".
            DisplayDebug("Command: H8 (SetTrspMode) failed.!", True)

            OnebuttongoF.AppendText(Translation.Translate("txtBadConnection") + Chr(13) + Chr(10))
        Else
            WriteRspMode = True

        End If
    End Function
#End Region

    ''' <summary>
    ''' Reads two production-data records for device type "47" only; every other type returns False
    ''' at once with nothing sent.
    ''' </summary>
    Public Shared Function ReadProdData(DeviceTyp As String, DeviceSNr As String, DeviceDesc As String) As Boolean
        Dim header1 As String
        Dim header2 As String
        Dim retinfo1 As String = ""
        Dim retinfo2 As String = ""
        Dim bodyNo As String = ""
        ' -2 is replaced by -1 inside the only accepted case, so both requests go out with block
        ' -1.
        Dim pos As Integer = -2
        Dim ok1, ok2 As Boolean

        Select Case DeviceTyp
            Case "47"
                header1 = "U6"
                header2 = "R6"
                pos = -1
                domcom.domcom4.Set_EpromAddr(0, -1)
            Case Else
                ReadProdData = False
                Exit Function
        End Select

        ' The first request's result is not checked; if it fails, retinfo1 stays empty and fails
        ' the 68-length test below, so only the second record is used.
        If header1 <> "" Then domcom.Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, header1, pos, retinfo1)
        ' If the second request fails, the function returns True right away without showing any
        ' dialog.
        If domcom.Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, header2, pos, retinfo2) <> True Then
            ReadProdData = True
            Exit Function
        End If

        ' 68 hex characters give a 34-character text, which matches the field widths below:
        ' 2+2+2+3+2+4+3+3+3+8+2 = 34.
        If retinfo1.Length() = 68 Then
            Dim s As String = Hex2AsciiStr(retinfo1)
            ' A text containing "." is rejected as a whole, and ok1 stays False.
            If InStr(s, ".") = 0 Then

                With SOLTEDORProddataSC
                    ._01_HW_M = Mid(s, 1, 2)
                    ._02_HW_E = Mid(s, 3, 2)
                    ._03_ProdJahr = Mid(s, 5, 2)
                    ._04_ProdTag = Mid(s, 7, 3)
                    ._05_ProdTyp = Mid(s, 10, 2)
                    ._06_ProdLfdNr = Mid(s, 12, 4)
                    ._07_ProdVariante = Mid(s, 16, 3)
                    ._08_ALen = Mid(s, 19, 3)
                    ._09_ILen = Mid(s, 22, 3)
                    ._10_KMat = Mid(s, 25, 8)
                    ._11_Reserve = Mid(s, 33, 2)
                End With

                ok1 = True

            End If
        End If

        ' 56 hex characters give 28 characters, which matches 2+2+2+3+2+3+1+1+3+3+3+1+2 = 28.
        If retinfo2.Length() = 56 Then
            Dim s As String = Hex2AsciiStr(retinfo2)
            If InStr(s, ".") = 0 Then

                With SOLTEDORProddata
                    ._01_HW_M = Mid(s, 1, 2)
                    ._02_HW_E = Mid(s, 3, 2)
                    ._03_ProdJahr = Mid(s, 5, 2)
                    ._04_ProdTag = Mid(s, 7, 3)
                    ._05_ProdTyp = Mid(s, 10, 2)
                    ._06_ProdLfdNr = Mid(s, 12, 3)

                    ._07_TRS = Mid(s, 15, 1)
                    ._08_OEM = Mid(s, 16, 1)

                    ._09_ProdVariante = Mid(s, 17, 3)
                    ._10_ALen = Mid(s, 20, 3)
                    ._11_ILen = Mid(s, 23, 3)
                    ._12_X = Mid(s, 26, 1)
                    ._13_Reserve = Mid(s, 27, 2)

                    ' When the first record was valid, its outer and inner lengths replace the
                    ' ones from the second record; otherwise an "FFF" value is shown as "000".
                    If ok1 Then
                        ._10_ALen = SOLTEDORProddataSC._08_ALen
                        ._11_ILen = SOLTEDORProddataSC._09_ILen
                    Else
                        If ._10_ALen = "FFF" Then ._10_ALen = "000"
                        If ._11_ILen = "FFF" Then ._11_ILen = "000"
                    End If

                    ' Body number built from year, day and serial; for example "23" + "145" +
                    ' "007" gives "23145007".
                    bodyNo = ._03_ProdJahr + ._04_ProdTag + ._06_ProdLfdNr

                    ' Holds the numeric values of both lengths and the body number, separated by
                    ' semicolons; with lengths "012" and "008" and the body number above it
                    ' becomes "12;8;23145007".
                    ._14_AIK = CStr(valI(._10_ALen)) +
                      ";" +
                      CStr(valI(._11_ILen)) +
                      ";" +
                      bodyNo

                End With

                ok2 = True

            End If
        End If
        Dim o As String = DeviceDesc + vbCrLf

        ' With both records valid, the dialog uses the first record's fields and its _10_KMat
        ' value; with only the second one, it shows the body number and that record's lengths;
        ' with neither, it shows a German or English error chosen by LG_GR.
        If ok1 And ok2 Then
            With SOLTEDORProddataSC
                o = Format2(DeviceDesc, ._10_KMat) + vbCrLf +
                  using1S(Translation.Translate("txt_BodyNo"), bodyNo) + vbCrLf +
                   using1S(Translation.Translate("txt_LengthOutside"), ._08_ALen) + " / " + using1S(Translation.Translate("txt_LengthInside"), ._09_ILen)

                Call MsgBox1(o, MsgBoxStyle.Information, "")
            End With
        ElseIf ok2 Then
            With SOLTEDORProddata
                o = DeviceDesc + vbCrLf +
                  using1S(Translation.Translate("txt_BodyNo"), bodyNo) + vbCrLf
                If DeviceTyp <> "36" AndAlso DeviceTyp <> "34" AndAlso DeviceTyp <> "32" Then
                    o = o +
                    using1S(Translation.Translate("txt_LengthOutside"), ._10_ALen) + " / " + using1S(Translation.Translate("txt_LengthInside"), ._11_ILen)
                End If
                Call MsgBox1(o, MsgBoxStyle.Information, "")
            End With
        Else
            If LG_GR Then
                o = o + "Fehler: Produktionsdaten wurden nicht gefunden.!"
            Else
                o = o + "Error: Production data not found.!"
            End If
            Call MsgBox1(o, MsgBoxStyle.Exclamation, "")
        End If
        ' Reaching this point always returns True, including when only the error dialog was shown.
        ReadProdData = True

    End Function

#Region "Set Values"

    ''' <summary>
    ''' Sends the time-zone configuration bytes from address 32 with command "68"; no reply is kept,
    ''' and the send result is returned.
    ''' </summary>
    Public Shared Function SET_TZI(DeviceTyp As String, DeviceSNr As String, DeviceDesc As String, TzCfgData As String) As Boolean
        domcom.domcom4.Set_EpromAddr(32, -1) 'set start adress   

        domcom.domcom4.Set_EpromHexBuf(TzCfgData)

        SET_TZI = domcom.Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "68", -1, "")

    End Function

    ''' -------------------------------------------------------------------------------------
    ''' <summary>
    ''' Setze Uhrzeit
    ''' ---------------------------------------------------------------------------------- </summary>
    Public Shared Function SET_DATETIME(DeviceTyp As String, DeviceSNr As String, DeviceDesc As String) As Boolean

        domcom.domcom4.FTagCount = 2 'sicherstellen, dass Uhrzeit hier auf Funkkanal 2 gestellt wird.
        ' Channel, then address, must be in place before command "D" is sent; the device reply is
        ' discarded.
        domcom.domcom4.Set_EpromAddr(0, -1)
        SET_DATETIME = domcom.Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "D", -1, "")

    End Function

#End Region

#Region "Get Values"

    ''' <summary>
    ''' The GET_ readers below all return the raw reply on success and an empty string on failure,
    ''' so a caller can't tell a failed send from an empty reply.
    ''' </summary>
    Public Shared Function GET_DEVICEPARA(DeviceTyp As String, DeviceSNr As String, DeviceDesc As String) As String
        Dim s As String = ""
        domcom.domcom4.Set_EpromAddr(0, -1) 'default

        If domcom.Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "R8" + ChrW(176), -1, s) <> True Then
            GET_DEVICEPARA = ""
        Else
            GET_DEVICEPARA = s
        End If

    End Function

    Public Shared Function GET_TRSPMODE(DeviceTyp As String, DeviceSNr As String, DeviceDesc As String) As String
        Dim s As String = ""
        domcom.domcom4.Set_EpromAddr(0, -1) 'default

        If domcom.Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "T8", -1, s) <> True Then
            GET_TRSPMODE = ""
        Else
            GET_TRSPMODE = s
        End If

    End Function

    Public Shared Function GET_IDDATA(DeviceTyp As String, DeviceSNr As String, DeviceDesc As String) As String
        Dim s As String = ""
        domcom.domcom4.Set_EpromAddr(0, -1) 'default

        If domcom.Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "V8", -1, s) <> True Then
            GET_IDDATA = ""
        Else
            GET_IDDATA = s
        End If

    End Function

    Public Shared Function GET_VERSION(DeviceTyp As String, DeviceSNr As String, DeviceDesc As String) As String
        Dim s As String = ""
        domcom.domcom4.Set_EpromAddr(0, -1) 'default

        If domcom.Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "Q", -1, s) <> True Then
            GET_VERSION = ""
        Else
            GET_VERSION = s
        End If

    End Function

    Public Shared Function GET_BATTERYDATA(DeviceTyp As String, DeviceSNr As String, DeviceDesc As String) As String
        Dim s As String = ""
        domcom.domcom4.Set_EpromAddr(0, -1) 'default

        ' Unlike the other readers, this one sends block number 1 instead of -1.
        If domcom.Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "S8" + ChrW(176), 1, s) <> True Then
            GET_BATTERYDATA = ""
        Else
            GET_BATTERYDATA = s
        End If

    End Function

    ''' <summary>
    ''' Reads one block of card records with command "T"; returns Nothing when the send fails, an
    ''' empty array for an empty reply, and also an empty array, after an error dialog, when the
    ''' reply length isn't a multiple of 19.
    ''' </summary>
    Public Shared Function GET_CARDS(DeviceTyp As String, DeviceSNr As String, DeviceDesc As String, BlockNr As Integer) As DatasetAuthorisation()

        Dim dsa() As DatasetAuthorisation = New DatasetAuthorisation() {}
        domcom.domcom4.Set_EpromAddr(0, -1) 'default
        Dim retinfo As String = ""

        If domcom.Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "T", BlockNr, retinfo) <> True Then
            GET_CARDS = Nothing

        Else
            Dim l As Integer = Len(retinfo)

            If l = 0 Then
                GET_CARDS = dsa
                Exit Function
            Else
                ' Every record is exactly 19 characters; for example 57 characters give 3 records,
                ' while 58 gives the MOD error.
                If (l Mod 19) <> 0 Then
                    Call MsgBox1(using1I("Fehler (MOD-#) in den empfangenen Daten.!", 19), MsgBoxStyle.Exclamation, "")
                    GET_CARDS = dsa
                    Exit Function
                End If


            End If
            Dim dsaLen As Integer = l \ 19
            ' The array is sized only after the length check, so dsaLen is at least 1 here.
            ReDim dsa(0 To dsaLen - 1)

            Dim ds(0 To 18) As Byte
            Dim dsIdx As Integer = 0
            Dim i As Integer
            ' The same 19-byte buffer ds is used again for each record; FillFromBytes_ELS is
            ' called on it before the next record overwrites it.
            Do While dsIdx < dsaLen
                For i = 0 To 18
                    ' Record dsIdx begins at character dsIdx*19+1 of the reply; for record 2 that
                    ' is characters 39 to 57, since Mid is 1-based.
                    ds(i) = Asc(Mid(retinfo, i + 1 + dsIdx * 19, 1))
                Next i
                Dim dsi As DatasetAuthorisation = New DatasetAuthorisation
                dsi.FillFromBytes_ELS(ds)

                dsa(dsIdx) = dsi
                dsIdx = dsIdx + 1
            Loop
            GET_CARDS = dsa
        End If
    End Function
    ''' <summary>
    ''' Sends "H" with the default address; a failed send reports a bad connection and returns
    ''' False.
    ''' </summary>
    Public Shared Function ProgrammDeleteAuthorizations(deviceTyp As String, deviceSNr As String, deviceDesc As String, retinfo As String) As Boolean
        domcom.domcom4.Set_EpromAddr(0, -1) 'default

        If domcom.Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "H", -1, retinfo) <> True Then
            DisplayDebug("Command: H (DeleteAllKeys) failed.!", True)

            OnebuttongoF.AppendText(Translation.Translate("txtBadConnection") + Chr(13) + Chr(10))

        Else
            ProgrammDeleteAuthorizations = True
        End If

    End Function
    ''' <summary>
    ''' Sends blocks 1 to blockNrEnd with command "F"; the incoming blockNr value is replaced by the
    ''' loop, so only blockNrEnd sets the range.
    ''' </summary>
    Public Shared Function ProgrammAuthorizations(blockNr As Integer, blockNrEnd As Integer, deviceTyp As String, deviceSNr As String, deviceDesc As String, retinfo As String) As Boolean
        domcom.domcom4.KeyDevice = 1

        For blockNr = 1 To blockNrEnd

            If (domcom.Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "F", blockNr, retinfo) <> True) Then

                ' A return code of -999 skips the retry prompt and goes straight to the failure
                ' report.
                If domcom.LastDCReturnCode <> -999 Then
                    Dim retry As Boolean = MsgBox1(Translation.Translate("txt_DialogRetry"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "") = MsgBoxResult.Yes

                    If retry Then
                        ' Decrementing before Continue For makes the loop send the same block
                        ' number again.
                        blockNr -= 1
                        Continue For
                    End If


                End If
                DisplayDebug("Command: F (SetTransponder) failed.!", True)


                OnebuttongoF.AppendText(Translation.Translate("txtBadConnection") + Chr(13) + Chr(10))

                Exit Function

            End If


            Pause(20)

            ' Progress is shown every fifth block; with blockNrEnd = 12 the bar moves to 5/12 and
            ' 10/12, and the stop check only runs at those blocks.
            If (blockNr Mod 5 = 0) Then
                OnebuttongoF.StatusBar(blockNr / blockNrEnd)
                DoEvents()
                ' A stop request ends the function with its default False, so the caller sees the
                ' run as not completed.
                If Not OnebuttongoF.STOP_Button Then Exit Function

            End If
        Next blockNr
        ProgrammAuthorizations = True

    End Function
    ''' <summary>
    ''' Prepares 32 flags and then sends time-zone blocks 1 to 31 with command "L"; any failed block
    ''' stops the run with False and names that block number in the output.
    ''' </summary>
    Public Shared Function ProgrammTimeZones(deviceTyp As String, deviceSNr As String, deviceDesc As String, retinfo As String) As Boolean

        OnebuttongoF.AppendText(Translation.Translate("txtTimezones") & "... ")
        DoEvents()

        ' Index 0 to 31 gives 32 flags, which Prepare_Timezones fills before any block is sent.
        Dim tz_data(0 To 31) As Boolean 'The last one for the UTC-data
        OnebuttongoF.Prepare_Timezones(tz_data)

        Dim i As Integer
        For i = 1 To 31
            If (domcom.Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "L", i, retinfo) <> True) Then
                DisplayDebug("Command: L (SetTimezones) failed.!", True)


                OnebuttongoF.AppendText(vbCrLf + Translation.Translate("obgFailed") + " " + Translation.Translate("txtTimezone") + " " + CStr(i) + vbCrLf)

                Exit Function
            End If

            OnebuttongoF.StatusBar(i / 31)

            Pause(20)

            ' Unlike ProgrammAuthorizations, the stop state is checked after every block here.
            If Not OnebuttongoF.STOP_Button Then Exit Function

        Next i
        OnebuttongoF.AppendText(" " + Translation.Translate("obgSuccess") + vbCrLf)
        ProgrammTimeZones = True
    End Function
    ''' <summary>
    ''' Prepare_Feiertage is called first, then one "K" command is sent; on success the bar is set
    ''' to full and True is returned.
    ''' </summary>
    Public Shared Function ProgrammHolidays(deviceTyp As String, deviceSNr As String, deviceDesc As String, retinfo As String) As Boolean

        OnebuttongoF.AppendText(Translation.Translate("txtHolidays") & "... ")
        DoEvents()

        Dim n As Integer
        OnebuttongoF.Prepare_Feiertage(n)

        If (domcom.Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "K", -1, retinfo) <> True) Then

            DisplayDebug("Command: K (SetHolidays) failed.!", True)

            OnebuttongoF.AppendText(vbCrLf + Translation.Translate("obgFailed") + " " + Translation.Translate("txtHolidays") + vbCrLf)
        Else
            OnebuttongoF.StatusBar(1)
            OnebuttongoF.AppendText(Translation.Translate("obgSuccess") + vbCrLf)
            ProgrammHolidays = True
        End If


    End Function
    Public Shared Function ProgrammVacations(deviceTyp As String, deviceSNr As String, deviceDesc As String, retinfo As String) As Boolean

        OnebuttongoF.AppendText(Translation.Translate("txtVacations") & "... ")
        DoEvents()

        Dim n As Integer
        ' Unlike the holiday preparation, the vacation preparation also receives domcom.domcom4,
        ' so it can set the shared state that the "P8" send uses.
        OnebuttongoF.Prepare_Ferien(n, domcom.domcom4)

        'new cmd P8 (Set Vacations only with bits):
        If (domcom.Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "P8", -1, retinfo) <> True) Then
            DisplayDebug("Command: P8 (SetVacations) failed.!", True)

            OnebuttongoF.AppendText(vbCrLf + Translation.Translate("obgFailed") + " " + Translation.Translate("txtVacations") + vbCrLf)
        Else
            OnebuttongoF.StatusBar(1)
            OnebuttongoF.AppendText(Translation.Translate("obgSuccess") + vbCrLf)
            ProgrammVacations = True

        End If

    End Function
    ''' <summary>
    ''' Reads event blocks 0, 1, 2 and so on with command "K8" and saves each block through
    ''' DeviceEventDBConnector, framed by an empty marker event; a block shorter than 140
    ''' characters, an empty reply or block 199 ends the read.
    ''' </summary>
    Public Shared Function ReadEvents(deviceTyp As String, deviceSNr As String, deviceDesc As String, retinfo As String) As Boolean

        OnebuttongoF.AppendText(Translation.Translate("obgReadingEvents") & "... ")
        OnebuttongoF.StatusBar(0)
        Pause(100)
        ' Any open event window is closed before new events are stored, so it can't show a mix of
        ' old and new data.
        If events2F_loaded Then events2F.Unload()
        LoopActive = True

        DoEvents()
        retinfo = ""

        Dim i, j As Integer

        Dim comtimeout As Integer = 2000

        i = comtimeout * 14
        Dim eventCount As Integer = -1

        domcom.domcom4.Set_EpromAddr(0, -1)
        i = 0
        Do

            If domcom.Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "K8", i, retinfo) <> True Then
                ' On a retry, i is unchanged, so Continue Do requests the same block again; a
                ' declined retry or a -999 code saves the empty marker event and returns False.
                If domcom.LastDCReturnCode <> -999 Then
                    Dim retry As Boolean = MsgBox1(Translation.Translate("txt_DialogRetry"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "") = MsgBoxResult.Yes

                    If retry Then
                        Continue Do
                    End If


                End If

                DeviceEventDBConnector.SaveProtectorEvent(New DeviceEvents(0, 0, 0, Chr(0), Nothing))

                DisplayDebug("Command: K8 (GetEventBlock) failed.!", True)


                OnebuttongoF.AppendText(Translation.Translate("txtBadConnection") + Chr(13) + Chr(10))

                Exit Function
            End If

            Pause(20)

            Dim l As Integer = Len(retinfo) '
            ' An empty reply means there are no more blocks; the loop ends without saving anything
            ' for this block.
            If l = 0 Then Exit Do
            ' Ten units per 14-character group; a full 140-character block gives 140 \ 14 * 10 =
            ' 100.
            Dim proveRingNew As Byte = l \ 14 * 10
            Dim BlockNr As Byte = i
            ' A 100-character buffer holds the 10-character parts of a full block; for shorter
            ' blocks the rest stays filled with dllChr(0).
            Dim ds As String = New String(dllChr(0), 100)

            Dim dsIdx As Integer = 1
            ' Copies the first 10 characters of each 14-character group; for l = 140, j runs 1,
            ' 15, 29 … 127 and fills ds at 1, 11, 21 … 91.
            For j = 1 To l - 1 Step 14
                Mid(ds, dsIdx, 10) = Mid(retinfo, j, 10)
                dsIdx = dsIdx + 10
            Next j

            ds = ByteArrayToUnicodeString(StringToByteArray(ds))
            StringToHex2x(ds, False)
            DeviceEventDBConnector.SaveProtectorEvent(New DeviceEvents(valHexStrB(deviceTyp),
                                                        valHexStrI(deviceSNr),
                                    BlockNr,
                                    ds,
                                    proveRingNew))

            ' Progress is shown every 20 blocks at i*0.005, so block 200 would show as 1.0.
            If i > 0 Then
                If (i Mod 20) = 0 Then
                    OnebuttongoF.StatusBar(i * 0.005)
                    DoEvents()

                End If
            End If

            ' eventCount grows by the number of reply characters, not by the number of events; the
            ' count is only turned into groups in the debug display below.
            For j = 1 To l
                eventCount = eventCount + 1
            Next j

            ' Only a full 140-character block can be followed by another one; the i > 199 limit
            ' stops the read after block 199, which still fits in the Byte BlockNr.
            If l <> 140 Then Exit Do
            i = i + 1
            If (i > 199) Then Exit Do

        Loop

        OnebuttongoF.StatusBar(i * 0.005)

        ' The closing empty marker is saved after a normal end, matching the one saved on failure.
        DeviceEventDBConnector.SaveProtectorEvent(New DeviceEvents(0, 0, 0, Chr(0), Nothing))
        OnebuttongoF.AppendText(Translation.Translate("obgOK") + Chr(13) + Chr(10))
        If DO_DEBUGMODE Then

            LoopActive = False 'Beende AnzeigeSchleife in OneButtonF
            OnebuttongoF.DoEventsEvent()


            eventCount = eventCount + 1

            ' Converts the character total into 14-character groups; for three full blocks, -1 +
            ' 420 + 1 = 420 and 420 \ 14 = 30, which is stored on the event window.
            comtimeout = eventCount \ 14
            events2F.Tag = CStr(comtimeout)
            events2F.lv1.Tag = deviceTyp
            events2F.Show()
        End If
        ReadEvents = True
    End Function
    ''' <summary>
    ''' When programming is requested for a real device, deletes the device blacklist with "W°",
    ''' then sends the current list in rows of 20 entries with "V°"; in every other case it does
    ''' nothing and returns True.
    ''' </summary>
    Public Shared Function ProgrammBlackList_ELS(
                                                    shallProgBlackList As Boolean,
                                                    isVirtualDevice As Boolean,
                                                    deviceTyp As String,
                                                    deviceSNr As String,
                                                    deviceDesc As String,
                                                    retinfo As String, ByRef go As Boolean) As Boolean
        ' Only True is returned for a full run or a skipped one; a failed send, a declined retry
        ' or go set to False during buffering returns False.
        If shallProgBlackList AndAlso Not isVirtualDevice Then

            OnebuttongoF.AppendText(Translation.Translate("txt_ProgBlackList") & " ")


            'Blackliste löschen
            domcom.domcom4.Set_EpromAddr(0, -1)
            If domcom.Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "W" + ChrW(176), -1, retinfo) <> True Then
                DisplayDebug("Command: W (DelBlackListAll) failed.!", True)

                OnebuttongoF.AppendText(Translation.Translate("txtBadConnection") + Chr(13) + Chr(10))

                Exit Function

            Else
                If isVirtualDevice Then
                    OnebuttongoF.AppendText("(" + "0" + ") " + Translation.Translate("obgOK") + Chr(13) + Chr(10))
                Else

                    'Blacklist programmieren
                    Dim CXCnt As Integer 'CopyCnt

                    Dim n As Integer 'ItemCnt

                    ' blackLen is the entry count; rows are rounded up, so 45 entries give 45 \ 20
                    ' = 2 plus one row for the 5 left over, which is 3.
                    Dim blackLen As Integer = PROTECTOR_getBlackList()
                    Dim blackBufRows As Integer

                    If blackLen > 0 Then
                        blackBufRows = blackLen \ 20 'fill 20 cards in one row for improve speed (see cmd=V20)
                        If blackLen Mod 20 Then
                            blackBufRows += 1
                        End If

                        ' Each row holds 101 bytes, enough for 20 entries of 5 bytes; the row
                        ' index runs to blackBufRows, one more than the loops use.
                        Dim blackBuf(0 To blackBufRows, 0 To 100) As Byte
                        ' Device count, key count and the key count buffer are set once, before
                        ' the key buffers are filled, for the single device index 1 used below.
                        domcom.domcom4.DeviceCount = 1
                        domcom.domcom4.KeyCount = blackLen

                        domcom.domcom4.Set_DevKeyCntBuf(1, blackLen)
                        Dim s As Integer 'snr
                        Dim ST As Byte
                        Dim QI As Byte
                        Dim i As Integer

                        ' Row n of the list is fetched with element (n, 0) of blackBuf as its
                        ' argument; every tenth row updates the bar at n*0.01 and checks the ByRef
                        ' go flag so the caller can stop.
                        For n = 0 To blackBufRows - 1
                            PROTECTOR_getBlackList20(n, blackBuf(n, 0))
                            If n Mod 10 = 0 Then
                                OnebuttongoF.StatusBar(n * 0.01)
                                DoEvents()
                                If Not go Then Exit Function
                            End If

                        Next n

                        ' QS is passed as 255, and QI, QO, QZ and both OEM values keep their zero
                        ' defaults for every entry.
                        Dim QS As Byte = 255

                        Dim QO As Double
                        Dim QZ As Double
                        Dim oemValue1 As Integer
                        Dim oemValue2 As Integer

                        CXCnt = 0


                        ' i steps 0, 5 … 95, which is 20 entries per row; once CXCnt passes
                        ' blackLen, Exit For leaves only the inner loop, and the rest of the last
                        ' row is skipped entry by entry.
                        For n = 0 To blackBufRows - 1
                            For i = 0 To 19 * 5 Step 5
                                CXCnt = CXCnt + 1
                                If CXCnt > blackLen Then Exit For

                                ' Byte 0 of an entry is its status byte; bytes 1 to 4 are joined
                                ' as two-digit hex pairs and read as one integer serial number.
                                ST = blackBuf(n, i + 0)

                                s = valHexStrI(hex0(blackBuf(n, i + 1), 2) + hex0(blackBuf(n, i + 2), 2) +
                                        hex0(blackBuf(n, i + 3), 2) + hex0(blackBuf(n, i + 4), 2))

                                ' CXCnt is the entry's 1-based position across all rows, so key
                                ' buffer slots run from 1 to blackLen without gaps.
                                domcom.domcom4.Set_KeyBuf(1, CXCnt, ST, s, QI)
                                domcom.domcom4.Set_KeyBuf_OEM(1, CXCnt, QS, QO, QZ, oemValue1, oemValue2)
                            Next i
                        Next n
                        domcom.domcom4.KeyDevice = 1

                        Dim BlockNr As Integer
                        ' One "V°" send per row, in row order; each send uses the key buffers
                        ' filled above.
                        For BlockNr = 1 To blackBufRows

' A Yes on the retry prompt jumps back here and sends the same BlockNr again.
RetryBlock:

                            If (domcom.Send_SoltedorCom(deviceTyp, deviceSNr, deviceDesc, "V°", BlockNr, retinfo) <> True) Then
                                If domcom.LastDCReturnCode <> -999 Then
                                    Dim retry As Boolean = MsgBox1(Translation.Translate("txt_DialogRetry"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "") = MsgBoxResult.Yes

                                    If retry Then
                                        GoTo RetryBlock
                                    End If


                                End If
                                DisplayDebug("Command: V (SetBlacklist) failed.!", True)


                                OnebuttongoF.AppendText(Translation.Translate("txtBadConnection") + Chr(13) + Chr(10))

                                Exit Function
                            End If


                            Pause(20)

                        Next
                    End If
                    ' Reports the number of entries sent, which is (0) when the blacklist was
                    ' empty and no block was sent.
                    OnebuttongoF.AppendText("(" + blackLen.ToString() + ") " + Translation.Translate("obgOK") + Chr(13) + Chr(10))

                End If
            End If

        End If
        ProgrammBlackList_ELS = True
    End Function
    ''' <summary>
    ''' Passes dataLength and dataAddress to Set_EpromAddr in that order before command "C"; returns
    ''' the reply, or an empty string on failure.
    ''' </summary>
    Public Shared Function GET_EEPROMDATA(DeviceTyp As String, DeviceSNr As String, DeviceDesc As String, dataLength As Byte, dataAddress As Integer) As String
        Dim s As String = ""
        domcom.domcom4.Set_EpromAddr(dataLength, dataAddress)

        If domcom.Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "C", -1, s) <> True Then
            GET_EEPROMDATA = ""
        Else
            GET_EEPROMDATA = s
        End If

    End Function
    ''' <summary>
    ''' Same pattern as the other GET_ readers, with command "88" followed by ChrW(176).
    ''' </summary>
    Public Shared Function GET_SERVICEDATA(DeviceTyp As String, DeviceSNr As String, DeviceDesc As String) As String
        Dim s As String = ""
        domcom.domcom4.Set_EpromAddr(0, -1) 'default

        If domcom.Send_SoltedorCom(DeviceTyp, DeviceSNr, DeviceDesc, "88" + ChrW(176), -1, s) <> True Then
            GET_SERVICEDATA = ""
        Else
            GET_SERVICEDATA = s
        End If

    End Function
#End Region

End Class
