' Shared helpers for the mobile application: they parse hex text whose byte pairs run low byte
' first, pad numbers as decimal or hex, turn firmware version replies into display text, sort
' device type codes, rebuild port settings from registry values, and pack or unpack a 4-byte
' bit-packed date and time. The hex readers build on one another: valHexStrI and valHexStrL parse,
' hex0LoHi reverses the byte order, and valH8ILoHi combines them; Build_Version66 and
' Get_UTC_TimezoneInfo rely on that chain. Module state is small: the stored mouse pointer code,
' and two fields that Pause writes through PauseTimer before it polls them.
Imports System.IO
Imports SOLTEDOR.ELS.Mobile.Enums

Module FUNCTIONS1
    Public Const TIMER_START = 1
    Public Const TIMER_DONE = 2
    ''' <summary>
    ''' Overwrites a leading "&lt;" and a trailing "&gt;" with spaces, then trims, so "&lt;ABC&gt;"
    ''' gives "ABC". The empty-string guard is needed because Mid with start t.Length would be
    ''' Mid(t, 0, 1), which throws.
    ''' </summary>
    Public Function DelHdLR(ByVal s As String) As String
        If s = "" Then
            Return s
        End If

        Dim t As String

        t = s
        ' Only one character is removed at each end: "<<A>" gives "<A".
        If Mid(t, 1, 1) = "<" Then
            Mid(t, 1, 1) = " "
        End If
        If Mid(t, t.Length, 1) = ">" Then
            Mid(t, t.Length, 1) = " "
        End If

        DelHdLR = Trim(t)
    End Function
    ''' <summary>
    ''' Chooses the reply format by length. 8 characters are read as fixed two-digit and one-digit
    ''' fields: "24100012" gives c="24", b="10", d="00", xUser="1", xApp="2", and the result "V1.2 -
    ''' 24.10.00". 16 characters are the same plus 8 hex digits of CRC. 66 characters go to
    ''' Build_Version66. Any other length is returned unchanged.
    ''' </summary>
    Public Function Build_Version(ByVal retinfo As String, _
                        ByRef iRev As Integer, _
                        ByRef iCRC As Integer) As String
        Dim a, b, c, d, x, y As String
        ' Both outputs are reset, so callers read 0 for formats that do not carry a revision or a
        ' CRC.
        iRev = 0
        iCRC = 0

        Select Case Len(retinfo)
            Case 8
                y = retinfo
            Case 16
                y = Mid(retinfo, 1, 8)
                ' Mid from position 9 takes the last 8 hex digits, low byte first, and valH8ILoHi
                ' turns them into the CRC.
                iCRC = valH8ILoHi(Mid(retinfo, 9))

            Case 66
                Return Build_Version66(retinfo, iRev, iCRC)

            Case Else
                Return retinfo

        End Select


        ' Format 24.10.00
        c = Mid(y, 1, 2)
        b = Mid(y, 3, 2)
        d = Mid(y, 5, 2)


        ' UserID / ELSPro
        Dim xUser As String
        Dim xApp As String
        xUser = Mid(y, 7, 1)
        xApp = Mid(y, 8, 1)

        ' ELSPro
        Build_Version = "V" + xUser + "." + xApp + " - " + c + "." + b + "." + d
    End Function

#Region "buildversion neue Formate ab 24.10.10"
    ''' <summary>
    ''' Decodes a 66-digit hex block of byte fields. Positions 1–6 hold major, minor and fix.
    ''' Positions 7–20 hold a build date: a little-endian year, then month, day, hour, minute and
    ''' second. A record byte and a checksum follow, then the revision at 27–34. Positions 35–56
    ''' hold a second date, revision, checksum and two bytes in the same layout, and the CRC is at
    ''' 59–66. The long text goes to the debug display; the return value is the short form with a
    ''' two-digit year.
    ''' </summary>
    Private Function Build_Version66(ByVal retinfo As String, _
                        ByRef iRev As Integer, _
                        ByRef iCRC As Integer) As String

        Dim a As String

        If Len(retinfo) <> 66 Then
            Return retinfo
        End If
        ' maj and min are Integers stored in Strings, so they are not zero-padded: "01" shows as
        ' "1". An unreadable pair gives -1 from valHexStrI.
        Dim maj As String = valHexStrI(Mid(retinfo, 1, 2))
        Dim min As String = valHexStrI(Mid(retinfo, 3, 2))
        Dim fix As Integer = valHexStrI(Mid(retinfo, 5, 2))
        Dim year As String = valH4LoHi(Mid(retinfo, 7, 4))
        Dim jahr As String
        ' str0 pads each date part to two digits: 5 becomes "05".
        Dim mon As String = str0(valHexStrI(Mid(retinfo, 11, 2)), 2)
        Dim day As String = str0(valHexStrI(Mid(retinfo, 13, 2)), 2)
        Dim hour As String = str0(valHexStrI(Mid(retinfo, 15, 2)), 2)
        Dim minute As String = str0(valHexStrI(Mid(retinfo, 17, 2)), 2)
        Dim second As String = str0(valHexStrI(Mid(retinfo, 19, 2)), 2)
        Dim rec As String = valHexStrI(Mid(retinfo, 21, 2))
        Dim chk As String = valH4LoHi(Mid(retinfo, 23, 4))
        iRev = valH8ILoHi(Mid(retinfo, 27, 8))

        Dim flash_tag As String
        Dim flash_mon As String
        Dim flash_jahr As String
        Dim flash_std As String
        Dim flash_min As String
        Dim flash_sek As String

        flash_jahr = valH4LoHi(Mid(retinfo, 35, 4))
        flash_mon = str0(valHexStrI(Mid(retinfo, 39, 2)), 2)
        flash_tag = str0(valHexStrI(Mid(retinfo, 41, 2)), 2)
        flash_std = str0(valHexStrI(Mid(retinfo, 43, 2)), 2)
        flash_min = str0(valHexStrI(Mid(retinfo, 45, 2)), 2)
        flash_sek = str0(valHexStrI(Mid(retinfo, 47, 2)), 2)
        Dim flash_rev As String = valHexStrI(Mid(retinfo, 49, 2))

        Dim flash_chk As String = valH4LoHi(Mid(retinfo, 51, 4))
        Dim flash_b28 As Integer = valHexStrI(Mid(retinfo, 55, 2))
        Dim flash_b29 As Integer = valHexStrI(Mid(retinfo, 57, 2))

        iCRC = valH8ILoHi(Mid(retinfo, 59))


        a = "V" + maj + "." + min + " - " + day + "." + mon + "." + year + " " + hour + ":" + minute + " / "
        a = a + "r" + CStr(iRev) + " - " + flash_tag + "." + flash_mon + "." + flash_jahr + " " + flash_std + ":" + flash_min
        a = a + " / CRC-32=" + hex0(iCRC, 8)



        ' Only this debug line shows the full detail with the second date and the CRC; callers
        ' receive the shorter return value.
        ELS_MOBILE.DisplayDebug(a, True)

        jahr = Mid(year, 3, 2)

        Return "V" + maj + "." + min + " - " + day + "." + mon + "." + jahr

    End Function
#End Region

    ''' <summary>
    ''' True only when Shift is the only one of Shift, Ctrl and Alt held down; Shift+Ctrl gives
    ''' False.
    ''' </summary>
    Public Function ShiftPressed() As Boolean
        With My.Computer.Keyboard
            If .ShiftKeyDown AndAlso Not .CtrlKeyDown AndAlso Not .AltKeyDown Then
                Return True
            End If
        End With
        Return False
    End Function
    ''' <summary>
    ''' Ctrl and Shift must both be down with Alt up; other keys are not checked.
    ''' </summary>
    Public Function CtrlShiftPressed() As Boolean
        With My.Computer.Keyboard
            If .CtrlKeyDown AndAlso .ShiftKeyDown AndAlso Not .AltKeyDown Then
                Return True
            End If
        End With
        Return False
    End Function
    ''' <summary>
    ''' DeviceTyp is hex text parsed by Convert.ToByte in base 16, so "47" matches &amp;H47. Text
    ''' that is not hex, or larger than FF, throws instead of returning False. The codes listed here
    ''' are the same ones that RFDevice_Exists counts.
    ''' </summary>
    Public Function IfRFDeviceForDeviceType(ByRef DeviceTyp As String) As Boolean
        Select Case Convert.ToByte(DeviceTyp, 16)
            Case &H47
                Return True
            Case &H48
                Return True
            Case &H25
                Return True
            Case &H26
                Return True
            Case &H2D
                Return True
            Case &H2E
                Return True
            Case &H2F
                Return True
            Case &H53
                Return True
            Case &H28
                Return True
            Case &H29
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Only &amp;H24 counts as USB. It belongs to the same protocol group as most RF codes in
    ''' GetProtocolForDeviceType but is absent from the RF list.
    ''' </summary>
    Public Function IfUSBDeviceForDeviceType(ByRef DeviceTyp As String) As Boolean
        Select Case Convert.ToByte(DeviceTyp, 16)
            Case &H24
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Gives a display name per code, with a placeholder for unknown codes. Parsing throws the same
    ''' way as in IfRFDeviceForDeviceType.
    ''' </summary>
    Public Function GetTypeNameForDeviceType(ByRef DeviceTyp As String) As String
        Select Case Convert.ToByte(DeviceTyp, 16)
            Case &H47
                Return "ELS Pro"
            Case &H48
                Return "ELS Pro 48"
            Case &H24
                Return "ELS Card Reader 24"
            Case &H25
                Return "ELS Passiv Reader 25"
            Case &H26
                Return "ELS ACM 26"
            Case &H2D
                Return "ELS RFNM 2D"
            Case &H2E
                Return "ELS ACM-T 2E"
            Case &H2F
                Return "ELS ITT 2F"
            Case &H53
                Return "Miafre Pro 53"
            Case &H28
                Return "ELS Guard 28"
            Case &H29
                Return "ELS LoQ 29"
            Case Else
                Return "<Unknown device type>"
        End Select
    End Function
    ''' <summary>
    ''' Maps each code to one of two protocol groups, or to None for unlisted codes. &amp;H47 sits
    ''' in the first group even though it is counted as RF, while &amp;H48 sits in the second. The
    ''' Byte overload below holds the same table, so a code added here must be added there too.
    ''' </summary>
    Public Function GetProtocolForDeviceType(ByRef DeviceTyp As String) As ENUMs.CommunicationProtocol
        Select Case Convert.ToByte(DeviceTyp, 16)
            Case &H15
                Return ENUMs.CommunicationProtocol.ELS
            Case &H21
                Return ENUMs.CommunicationProtocol.ELS
            Case &H22
                Return ENUMs.CommunicationProtocol.ELS
            Case &H32
                Return ENUMs.CommunicationProtocol.ELS
            Case &H34
                Return ENUMs.CommunicationProtocol.ELS
            Case &H36
                Return ENUMs.CommunicationProtocol.ELS
            Case &H31
                Return ENUMs.CommunicationProtocol.ELS
            Case &H33
                Return ENUMs.CommunicationProtocol.ELS
            Case &H35
                Return ENUMs.CommunicationProtocol.ELS
            Case &H40
                Return ENUMs.CommunicationProtocol.ELS
            Case &H41
                Return ENUMs.CommunicationProtocol.ELS
            Case &H49
                Return ENUMs.CommunicationProtocol.ELS
            Case &H4B
                Return ENUMs.CommunicationProtocol.ELS
            Case &H4D
                Return ENUMs.CommunicationProtocol.ELS
            Case &H4F
                Return ENUMs.CommunicationProtocol.ELS
            Case &H47
                Return ENUMs.CommunicationProtocol.ELS

            Case &H48
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H24
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H25
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H26
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H2D
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H2E
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H2F
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H53
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H28
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H29
                Return ENUMs.CommunicationProtocol.Mifare
            Case Else
                Return ENUMs.CommunicationProtocol.None
        End Select
    End Function
    ''' <summary>
    ''' Same table as the String overload, for callers that already hold the code as a Byte.
    ''' </summary>
    Public Function GetProtocolForDeviceType(ByRef DeviceTyp As Byte) As ENUMs.CommunicationProtocol
        Select Case DeviceTyp
            Case &H15
                Return ENUMs.CommunicationProtocol.ELS
            Case &H21
                Return ENUMs.CommunicationProtocol.ELS
            Case &H22
                Return ENUMs.CommunicationProtocol.ELS
            Case &H32
                Return ENUMs.CommunicationProtocol.ELS
            Case &H34
                Return ENUMs.CommunicationProtocol.ELS
            Case &H36
                Return ENUMs.CommunicationProtocol.ELS
            Case &H31
                Return ENUMs.CommunicationProtocol.ELS
            Case &H33
                Return ENUMs.CommunicationProtocol.ELS
            Case &H35
                Return ENUMs.CommunicationProtocol.ELS
            Case &H40
                Return ENUMs.CommunicationProtocol.ELS
            Case &H41
                Return ENUMs.CommunicationProtocol.ELS
            Case &H49
                Return ENUMs.CommunicationProtocol.ELS
            Case &H4B
                Return ENUMs.CommunicationProtocol.ELS
            Case &H4D
                Return ENUMs.CommunicationProtocol.ELS
            Case &H4F
                Return ENUMs.CommunicationProtocol.ELS
            Case &H47
                Return ENUMs.CommunicationProtocol.ELS


            Case &H48
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H24
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H25
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H26
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H2D
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H2E
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H2F
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H53
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H28
                Return ENUMs.CommunicationProtocol.Mifare
            Case &H29
                Return ENUMs.CommunicationProtocol.Mifare
            Case Else
                Return ENUMs.CommunicationProtocol.None
        End Select
    End Function
    ''' <summary>
    ''' Combines RFDevice_Exists and the Shift key. RF and other device types together give True.
    ''' Only RF types give False, unless Shift alone is held. No RF device at all gives True:
    ''' sb=False skips both Ifs.
    ''' </summary>
    Public Function IfDeviceExistMultipleTimes() As Boolean
        Dim OtherExists As Boolean
        Dim sb As Boolean = RFDevice_Exists(OtherExists)

        If sb And OtherExists Then
            Return True
        End If

        If sb AndAlso Not ShiftPressed() Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads stored device ids 0 through 199 and skips empty slots. Each device is counted either
    ''' as one of the RF codes listed in IfRFDeviceForDeviceType or as another type. lId is a Byte;
    ''' the loop stops at 200, so it never wraps past 255.
    ''' </summary>
    Private Function RFDevice_Exists(ByRef OtherExists As Boolean) As Boolean

        Dim aRFdev_count As Integer
        Dim aOther_count As Integer
        Dim lId As Byte
        Dim xDevice As SOLTEDOR.ELS.Mobile.Objects.Device


        lId = 0

        'Durch alle Devices durch
        Do

            xDevice = SOLTEDOR.ELS.Mobile.Connectors.DeviceDBConnector.Load(lId)
            If Not (xDevice Is Nothing) Then

                Select Case xDevice.DeviceType
                    Case &H47
                        'Wenn ELS Pro, dann Flag setzen
                        aRFdev_count += 1
                    Case &H48
                        'Wenn ELS Pro 48, dann Flag setzen
                        aRFdev_count += 1
                    Case &H53
                        'Wenn Miafre Pro, dann Flag setzen
                        aRFdev_count += 1
                    Case &H25
                        aRFdev_count += 1
                    Case &H26
                        aRFdev_count += 1
                    Case &H2D
                        aRFdev_count += 1
                    Case &H2E
                        aRFdev_count += 1
                    Case &H2F
                        aRFdev_count += 1
                    Case &H28
                        aRFdev_count += 1
                    Case &H29
                        aRFdev_count += 1
                    Case Else
                        aOther_count += 1

                End Select
            End If
            lId += 1

        Loop Until lId > 199

        OtherExists = (aOther_count > 0)
        Return (aRFdev_count > 0)

    End Function
    ''' <summary>
    ''' Pads or cuts x to stellen hex digits, then emits the two-digit pairs from last to first:
    ''' x=&amp;H1234, stellen 8 gives "00001234" and then "34120000". A negative x keeps its low
    ''' stellen digits of two's complement, so -1 gives "FFFFFFFF". An odd stellen drops the first
    ''' digit, because the loop stops before position 0.
    ''' </summary>
    Public Function hex0LoHi(ByVal x As Long, ByVal stellen As Integer) As String
        Dim a As String
        Dim t As String
        Dim i As Integer

        a = Right(StringS("0", stellen) & Hex(x), stellen)
        t = ""
        For i = Len(a) - 1 To 1 Step -2
            t = t & Mid(a, i, 2)
        Next
        Return t
    End Function
    ''' <summary>
    ''' Same steps and results as hex0LoHi; valH8LLoHi calls this one.
    ''' </summary>
    Public Function hex0LLoHi(ByVal x As Long, ByVal stellen As Integer) As String
        Dim a As String
        Dim t As String
        Dim i As Integer

        a = Right(StringS("0", stellen) & Hex(x), stellen)
        t = ""
        For i = Len(a) - 1 To 1 Step -2
            t = t & Mid(a, i, 2)
        Next
        Return t
    End Function
    ''' <summary>
    ''' Reads the signed bits as unsigned: -1 gives &amp;H100000000 - 1 = 4294967295. Zero and
    ''' positive values pass through unchanged.
    ''' </summary>
    Public Function CIntUInt32(ByVal i As Integer) As UInt32
        If i >= 0 Then
            Return CUInt(i)
        End If
        CIntUInt32 = CUInt(&H100000000 + i)

    End Function
    ''' <summary>
    ''' Inverse of CIntUInt32: 4294967295 gives r = 1 and a result of -1. 2147483648 is handled on
    ''' its own because 4294967296 minus it is 2147483648, which CInt cannot hold.
    ''' </summary>
    Public Function CUInt32Int(ByVal dw As UInt32) As Integer

        Dim r As Integer
        If dw < 2147483648UI Then
            Return CInt(dw)
        End If
        If dw = 2147483648UI Then
            r = -2147483647
            r -= 1  'Verhindert Compilerfehler, "negative Konstante"
            Return r
        End If

        r = CInt(4294967296L - CLng(dw))
        Return 0 - r

    End Function
    ''' <summary>
    ''' Returns the signed result of valH8ILoHi as a Double: bytes "FFFFFFFF" read as a negative
    ''' number, not as 4294967295.
    ''' </summary>
    Public Function valH8DLoHi_Int(ByVal v As String) As Double
        valH8DLoHi_Int = valH8ILoHi(v)
    End Function
    Public Function valH8DLoHi_UInt(ByVal v As String) As Double
        valH8DLoHi_UInt = valH8LLoHi(v) And &HFFFFFFFF
    End Function
    ''' <summary>
    ''' Reads 4 hex digits, low byte first: "E807" gives 0xE8 + 0x07*256 = 2024. A pair that is not
    ''' hex counts as 0 through valHexStrB.
    ''' </summary>
    Public Function valH4LoHi(ByVal retinfo As String) As Integer
        Dim r() As Byte
        ReDim r(1)
        Dim cnt As Integer
        Dim i As Integer

        cnt = 0
        For i = 1 To 4 Step 2
            r(cnt) = valHexStrB(Mid(retinfo, i, 2))
            cnt += 1
        Next

        valH4LoHi = r(1) * 256 + r(0)
    End Function
    ''' <summary>
    ''' Rebuilds the digits pair by pair from the end ("78563412" becomes "12345678") and then
    ''' parses them, so the result is &amp;H12345678.
    ''' </summary>
    Public Function valH8LoHi(ByVal retinfo As String) As Integer
        Dim i As Integer
        Dim t As String
        Dim r As String

        t = ""
        For i = 7 To 1 Step -2
            t = t + Mid(retinfo, i, 2)
        Next
        valH8LoHi = valHexStrI(t)
    End Function
    ' *** Funktion, um große Datenmengen in die Datenbank übertragen zu können
    Public Function valH8ILoHi(ByVal v As String) As Integer
        Dim k As Integer
        Dim h As String = ""
        Dim hv As Integer
        Dim r As Long

        hv = valHexStrI(v)
        v = hex0LoHi(hv, 8)

        On Error GoTo Error4
        h = "&H" & v
        r = CLng(h)
        ' Hex text above 2147483647 is parsed again with Val before the Integer is returned.
        If (r) > 2147483647 Then
            r = Int(Val(h))
        End If
Next4:
        On Error Resume Next
        valH8ILoHi = r
        Exit Function
Error4:
        If (v = "") Then Resume Next4
        Resume Next4
    End Function
    ''' <summary>
    ''' Same byte reversal as valH8ILoHi, but the value stays in a Long.
    ''' </summary>
    Public Function valH8LLoHi(ByVal v As String) As Long
        Dim k As Integer
        Dim h As String = ""
        Dim hv As Long
        Dim r As Long

        hv = valHexStrL(v)
        v = hex0LLoHi(hv, 8)

        On Error GoTo Error4
        h = "&H" & v
        r = CLng(h)
Next4:
        On Error Resume Next
        valH8LLoHi = r
        Exit Function
Error4:
        If (v = "") Then Resume Next4
        Resume Next4
    End Function
    ''' <summary>
    ''' On failure the function returns the Long default 0. Empty input is silent; any other failure
    ''' shows the input in debug mode.
    ''' </summary>
    Public Function valHexStrL(ByVal v As String) As Long
        On Error GoTo Error0
        Return CLng("&H" & v)
Next0:
        Exit Function
Error0:
        If v = "" Then Resume Next0 'Nothing to convert
        If ELS_MOBILE.DO_DEBUGMODE Then
            MsgBox1(using1S("Overflow in function valHexStrL(#)", v), MsgBoxStyle.Exclamation)
        End If
        Resume Next0
    End Function

    ''' <summary>
    ''' Holds the last pointer code given to ScreenMousePointer.
    ''' </summary>
    Private ScrMousePtr As Integer
    ''' <summary>
    ''' Codes 0, 11 and 13 set the default, wait and app-starting cursors. Any other code raises
    ''' error 5 after the field has already stored it, so Get then returns that code.
    ''' </summary>
    Public Property ScreenMousePointer() As Integer
        Get
            Return ScrMousePtr
        End Get
        Set(ByVal value As Integer)
            ScrMousePtr = value
            Select Case ScrMousePtr
                Case 0 'Default
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Case 11 'Hourglass
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Case 13 'Arrow and hourglass
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
                Case Else
                    Err.Raise(5) 'Unable to change
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Busy-waits msec milliseconds and keeps the UI alive with DoEvents. A Pause run from an event
    ''' handler during the wait overwrites the shared ax and ay, which cuts the outer wait short or
    ''' stretches it.
    ''' </summary>
    Public Sub Pause(ByVal msec As Integer)
        PauseTimer(msec, TIMER_START)
        Do While Not PauseTimer(0, TIMER_DONE)
            DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' ax holds the start tick count and ay the wait length; PauseTimer is the only code that reads
    ''' or writes them.
    ''' </summary>
    Private ax, ay As Integer
    ''' <summary>
    ''' TIMER_START records the start. TIMER_DONE returns True once the time has passed: with
    ''' ax=1000 and ay=500 it is False at 1499 and True at 1500. It also returns True if the tick
    ''' count is below ax, which happens when the counter wraps around. Every other path returns the
    ''' Boolean default False.
    ''' </summary>
    Private Function PauseTimer(ByVal msec As Integer, ByVal mode As Integer) As Boolean
        Select Case mode
            Case TIMER_START
                ax = GetTickCount()
                ay = msec
            Case TIMER_DONE
                Dim jetzt As Integer
                jetzt = GetTickCount()
                If ax > jetzt OrElse jetzt - ax >= ay Then
                    'Einmaliges Ausspringen
                    ay = 0
                    Return True
                End If
        End Select
    End Function
    ''' <summary>
    ''' Runs DoEvents before and after the dialog so pending paints finish. An empty caption is
    ''' replaced by the application title.
    ''' </summary>
    Public Function MsgBox1(ByVal xText As String, Optional ByVal xType As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal xCaption As String = "") As MsgBoxResult
        DoEvents()
        If xCaption = "" Then
            MsgBox1 = MsgBox(xText, xType, ELS_MOBILE.AppTitle)
        Else
            MsgBox1 = MsgBox(xText, xType, xCaption)
        End If
        DoEvents()
    End Function

    ' Styles joined with + are an Integer in the files that set Option Strict On.
    Public Function MsgBox1(ByVal xText As String, ByVal xType As Integer, Optional ByVal xCaption As String = "") As MsgBoxResult
        Return MsgBox1(xText, CType(xType, MsgBoxStyle), xCaption)
    End Function

    ''' <summary>
    ''' Returns s1 unchanged when s2 is empty; otherwise it passes both to using2S with the pattern
    ''' "# (#)".
    ''' </summary>
    Public Function Format2(ByVal s1 As String, ByVal s2 As String) As String
        If s2 = "" Then
            Return s1
        End If
        Return using2S("# (#)", s1, s2)
    End Function
    ''' <summary>
    ''' Parses up to one byte of hex: "FF" gives 255. Empty, non-hex or overflowing text gives 0.
    ''' </summary>
    Public Function valHexStrB(ByVal v As String) As Byte
        Dim r As Long

        On Error GoTo Error0
        Return CByte("&H" & v)
Error0:
        Return 0
    End Function
    ''' <summary>
    ''' Failure gives 0. Values above &amp;H7FFF are parsed again with Val before CShort.
    ''' </summary>
    Public Function valHexStrI16(ByVal v As String) As Int16
        On Error GoTo Error0
        Dim s As String
        Dim t As Integer
        s = "&H" & v
        t = CInt(s)
        If t > &H7FFF Then t = CShort(Val(s))
Next0:
        On Error Resume Next
        Return CShort(t)
Error0:
        Return 0
    End Function
    ''' <summary>
    ''' Failure gives -1. Callers such as Build_Version66 pass that into str0, where it shows as
    ''' "-1".
    ''' </summary>
    Public Function valHexStrI(ByVal v As String) As Integer
        On Error GoTo Error0
        Dim s As String
        Dim t As Long
        s = "&H" & v
        t = CLng(s)
        If t > 2147483647 Then t = CLng(Val(s))
Next0:
        On Error Resume Next
        Return CInt(t)
Error0:
        Return -1
    End Function
    ''' <summary>
    ''' Decimal parsers: valB gives 0 on failure; valI16, valI and valL give -1.
    ''' </summary>
    Public Function valB(ByVal v As String) As Byte
        On Error GoTo Error0
        Return CByte(v)
Error0:
        Return CByte(0)
    End Function
    Public Function valI16(ByVal v As String) As Int16
        On Error GoTo Error0
        Return CShort(v)
Error0:
        Return CShort(-1)
    End Function
    Public Function valI(ByVal v As String) As Integer
        On Error GoTo Error0
        Return CInt(v)
Error0:
        Return -1
    End Function
    Public Function valL(ByVal v As String) As Long
        On Error GoTo Error0
        Return CLng(v)
Error0:
        Return -1
    End Function
    ''' <summary>
    ''' hex0(&amp;H1234, 8) gives "00001234". A Length shorter than the digits cuts the high digits,
    ''' so hex0(&amp;H1234, 2) gives "34". A negative i shows as 8 digits of two's complement.
    ''' </summary>
    Public Function hex0(ByVal i As Integer, ByVal Length As Integer) As String
        Return Right(New String("0"c, (Length)) & Hex(i), (Length))
    End Function
    ''' <summary>
    ''' str0(7, 3) gives "007". Without EnableOverflow, longer numbers lose their leading
    ''' characters: str0(123, 2) gives "23", and with it gives "123". A Length below 1 is raised to
    ''' 1.
    ''' </summary>
    Public Function str0(ByVal v As Integer, ByVal Length As Integer, Optional ByVal EnableOverflow As Boolean = False) As String
        If Length < 1 Then Length = 1
        Dim Sstr As String
        Sstr = CStr(v)
        If Len(Sstr) >= Length AndAlso EnableOverflow Then
            Return Sstr
        End If
        str0 = Right(New String("0"c, (Length)) & Sstr, (Length))
    End Function
    ''' <summary>
    ''' Repeats the first character of str count times; the rest of str is ignored.
    ''' </summary>
    Public Function strS(ByVal str As String, ByVal count As Integer) As String
        Dim c As Char
        c = CChar(Mid(str, 1, 1))
        strS = New String(c, count)
    End Function
    ''' <summary>
    ''' Keeps the low 8 bits: 300 (&amp;H12C) gives 44, and -1 gives 255.
    ''' </summary>
    Public Function CInt2Byte(ByVal i As Integer) As Byte
        On Error Resume Next
        CInt2Byte = CByte(i And &HFF)
        On Error GoTo 0
    End Function

    ''' <summary>
    ''' Writes and reads string values under one fixed per-user registry key. readReg returns ""
    ''' when the query fails, so a missing value and an empty value look the same.
    ''' </summary>
    Public Function addReg(ByRef Schluessel As String, ByRef wert As String) As Boolean
        Return SetUserKeyString("Software\SOLTEDOR Sicherheitstechnik\ELSmobile", Schluessel, wert)
    End Function
    Public Function readReg(ByRef Schluessel As String) As String
        Dim wert As String
        wert = ""
        If Not QueryUserKeyString("Software\SOLTEDOR Sicherheitstechnik\ELSmobile", Schluessel, wert) Then
            Return ""
        End If
        Return wert
    End Function

    ''' <summary>
    ''' Expects 16 characters with dashes at positions 5 and 10. Hex pairs at 1–2 and 15–16 are two
    ''' check bytes; 3–4, 6–7, 8–9 and 11–12 are the outputs s1 to s4; 13–14 is V. Each output is
    ''' XORed with a check byte, and both XOR relations below must hold. On a failed check the ByRef
    ''' outputs are already overwritten.
    ''' </summary>
    Public Function decodeSerialNumber(ByVal Seriennummer As String, ByRef V As Byte, ByRef s1 As Byte, ByRef s2 As Byte, ByRef s3 As Byte, ByRef s4 As Byte) As Boolean
        Dim cs(2) As Byte
        If Len(Seriennummer) <> 16 Then
            Return False
        End If
        If Mid$(Seriennummer, 5, 1) <> "-" Or Mid$(Seriennummer, 10, 1) <> "-" Then
            Return False
        End If
        cs(2) = valHexStrD(Mid$(Seriennummer, 1, 2))
        cs(1) = valHexStrD(Mid$(Seriennummer, 15, 2))
        s1 = valHexStrD(Mid$(Seriennummer, 3, 2))
        s2 = valHexStrD(Mid$(Seriennummer, 6, 2))
        s3 = valHexStrD(Mid$(Seriennummer, 8, 2))
        s4 = valHexStrD(Mid$(Seriennummer, 11, 2))
        V = valHexStrD(Mid$(Seriennummer, 13, 2))
        s1 = s1 Xor cs(1) : s2 = s2 Xor cs(2) : s3 = s3 Xor cs(2) : s4 = s4 Xor cs(1) : V = V Xor cs(2)
        If cs(1) <> (V Xor s2 Xor s3) Or cs(2) <> (s1 Xor s4 Xor &HA5) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds the value one digit at a time: "2F" gives 2*16+15 = 47. Characters that are not hex
    ''' count as 0, and text longer than 8 characters gives 0.
    ''' </summary>
    Public Function valHexStrD(ByVal hexVal As String) As Double
        Dim i As Integer
        Dim Sum As Double

        Sum = 0
        If Len(hexVal) <= 8 Then
            For i = 1 To Len(hexVal)
                Sum = Sum * 16
                Sum = Sum + hexSingleByte(Mid(hexVal, i, 1))
            Next
        End If
        Return Sum
    End Function
    Private Function hexSingleByte(ByVal hexChar As String) As Byte
        Dim b As Byte

        Select Case UCase(Mid(hexChar, 1, 1))
            Case "0" : b = 0
            Case "1" : b = 1
            Case "2" : b = 2
            Case "3" : b = 3
            Case "4" : b = 4
            Case "5" : b = 5
            Case "6" : b = 6
            Case "7" : b = 7
            Case "8" : b = 8
            Case "9" : b = 9
            Case "A" : b = 10
            Case "B" : b = 11
            Case "C" : b = 12
            Case "D" : b = 13
            Case "E" : b = 14
            Case "F" : b = 15
            Case Else : b = 0
        End Select
        hexSingleByte = b
    End Function

    ''' <summary>
    ''' Treats each character code as a base-256 digit: "AB" gives 65*256+66 = 16706. Input over 8
    ''' characters returns the default 0.
    ''' </summary>
    Public Function binStr2Long(ByVal binStr As String) As Integer
        Dim i, s As Integer

        If Len(binStr) <= 8 Then
            s = 0
            For i = 1 To Len(binStr)
                s = s * 256
                s = s + AscW(Mid$(binStr, i, 1))
            Next
            binStr2Long = s
        End If
    End Function

    ''' <summary>
    ''' Always 8 hex digits; a negative value shows its two's complement.
    ''' </summary>
    Public Function format4HexBytes(ByVal value As Integer) As String
        Return Right("00000000" & Hex$(value), 8)
    End Function

    ''' <summary>
    ''' Emits bits from the highest down by testing &amp;H80 and shifting left: 5 gives "00000101".
    ''' </summary>
    Public Function Bin8(ByVal value As Byte) As String
        Dim s As String
        Dim i As Integer

        s = ""
        For i = 1 To 8
            If (value And &H80) > 0 Then s = s & "1" Else s = s & "0"
            value = CByte((value * 2) And &HFF)
        Next
        Return s

    End Function

    ''' <summary>
    ''' Shows a random 16-bit code as 4 hex digits. The hex reply is XORed with
    ''' FEATURECODEENCRYPTION1 and with that code, then masked to 16 bits. One fixed keyword shows
    ''' an information dialog instead. That path, a cancelled box (empty text) and any non-hex reply
    ''' all return 0.
    ''' </summary>
    Public Function enableFeature() As Integer

        Dim r As Integer
        Dim secret As Integer
        Dim res As String

        Randomize()
        secret = (Int(256 * Rnd()) * 256 + Int(256 * Rnd()))

        res = InputBox("Code " & Right("0000" & Hex$(secret), 4), "Service")
        On Error GoTo ExitIt
        If res = "easteregg" Then
            MsgBox1("Many greetings to my R&D colleagues:" & _
            vbCrLf & vbCrLf & _
            "Alex A., Ben B., Clara C., Dana D., Erik E., Fiona F., Georg G., Hanna H., Ivo I., Jana J., Karl K., Lena L., Moritz M., Nora N., Oskar O., Paula P., Rene R." & _
            vbCrLf & vbCrLf & _
            "Thank you all for a very good time at SOLTEDOR!" & _
            vbCrLf & _
            "Max Sample (author of the ELSmobile software)", MsgBoxStyle.Information, "*** Greetings ***")
        Else
            r = CInt("&H" & res)
            r = r Xor ELS_CONSTS_FCTS.FEATURECODEENCRYPTION1 Xor secret
            r = r And &HFFFF
            enableFeature = r
        End If

ExitIt:

    End Function

    ''' <summary>
    ''' Clears both link flags in the globals and in the DLL first, so only the mode chosen below is
    ''' switched back on. It then rebuilds the card reader and PC port settings from registry
    ''' values. The Integer result is never assigned.
    ''' </summary>
    Public Function regenerateComPortsINVISIBLE() As Integer
        Dim a As Byte
        Dim s, t, u As String

        ELS_MOBILE.ACTIVESYNC = False
        ELS_MOBILE.PCINFRARED = False
        Call soltedorComDll_setPCINFRARED(CByte(0))
        Call soltedorComDll_setACTIVESYNC(CByte(0))

        s = readReg("ACTISYS_COMPORT")
        t = readReg("TLPORT")
        If s.IndexOf(":") > 0 Then
            ' For "COM3:" this takes the text between position 3 and the colon, which is "3".
            ELS_MOBILE.ActisysComPort = Int32.Parse(s.Substring(3, s.IndexOf(":") - 3))
        Else
            ELS_MOBILE.ActisysComPort = 1
        End If

        ' The serial card reader settings are only rebuilt when no HID card reader is found.
        If Not HIDCardReader.IfCardReaderExist() Then
            For a = 1 To 16 'Maximale Anzahl unterstützter COM-Ports
                If s = ("COM" & a & ":") Then
                    ELS_MOBILE.ActisysComPort = a
                End If
                If t = ("COM" & a & ":") Then
                    ' A new CardReader is created only when TLPORT names one of COM1 to COM16.
                    ELS_MOBILE.ActiveCardReader = New CardReader
                    ELS_MOBILE.ActiveCardReader.ConfiguratedSerialPortNumber = a
                End If
            Next a

            s = readReg("TLPORTADDR")
            ' TLPORTADDR must read "TT.SSSSSSSS": a hex type byte, a dot, then an 8-digit hex
            ' serial. Parse failures, or any other form, fall back to type &H35 with serial -1.
            If s.Length = 11 AndAlso s(2) = "." Then
                Try
                    ELS_MOBILE.ActiveCardReader.Type = CByte(Int32.Parse(Left(s, 2), Globalization.NumberStyles.HexNumber))
                    ELS_MOBILE.ActiveCardReader.SerialNumber = Int32.Parse(Right(s, 8), Globalization.NumberStyles.HexNumber)
                Catch ex As Exception
                    ELS_MOBILE.ActiveCardReader.Type = &H35
                    ELS_MOBILE.ActiveCardReader.SerialNumber = -1
                End Try
            Else
                If ELS_MOBILE.ActiveCardReader Is Nothing Then ELS_MOBILE.ActiveCardReader = New CardReader
                ELS_MOBILE.ActiveCardReader.Type = &H35
                ELS_MOBILE.ActiveCardReader.SerialNumber = -1
            End If
        End If

        ELS_MOBILE.PCcomPort = 1

        s = readReg("PC_COMPORT")
        u = readReg("PC_COMPORTADDR")
        ' For serial modes "COMn" in PC_COMPORTADDR gives n, and bad text gives 1. If the address
        ' does not start with "COM", a keeps its loop value, which the range checks below reject.
        If s <> "NET (TCP/IP)" Then
            If Left(u, 3) = "COM" Then
                Try
                    u = Right(u, u.Length - 3)
                    a = CByte(u)
                Catch ex As Exception
                    a = 1
                End Try
            End If
        Else
            a = 1
        End If

        ' In network mode PC_COMPORTADDR holds the host address rather than a port, and it is
        ' passed to the DLL.
        If s = "NET (TCP/IP)" Then
            SOLTEDOR.ELS.Mobile.ELS_MOBILE.ACTIVESYNC = True
            Call soltedorComDll_setACTIVESYNC(CByte(1))
            SOLTEDOR.ELS.Mobile.ELS_MOBILE.PCcomPort = CByte(1)
            SOLTEDOR.ELS.Mobile.ELS_MOBILE.HOSTADDR = u
            Call soltedorComDll_setHOSTADDR(SOLTEDOR.ELS.Mobile.ELS_MOBILE.HOSTADDR)

        ElseIf s = "IR" Then
            SOLTEDOR.ELS.Mobile.ELS_MOBILE.PCINFRARED = True
            Call soltedorComDll_setPCINFRARED(CByte(1))
            If a > 0 And a < 17 Then
                SOLTEDOR.ELS.Mobile.ELS_MOBILE.PCcomPort = a
            End If

        Else
            If a > 0 And a < 17 Then
                SOLTEDOR.ELS.Mobile.ELS_MOBILE.PCcomPort = a
            End If
        End If

        If SOLTEDOR.ELS.Mobile.ELS_MOBILE.PCcomPort = -1 Then
            SOLTEDOR.ELS.Mobile.ELS_MOBILE.ACTIVESYNC = True
            Call soltedorComDll_setACTIVESYNC(CByte(1))
            SOLTEDOR.ELS.Mobile.ELS_MOBILE.PCcomPort = CByte(1)
            SOLTEDOR.ELS.Mobile.ELS_MOBILE.HOSTADDR = ""
            Call soltedorComDll_setHOSTADDR(SOLTEDOR.ELS.Mobile.ELS_MOBILE.HOSTADDR)
        End If

    End Function
    ''' <summary>
    ''' Each name is cut to Length characters and then right-trimmed. An empty first name gives only
    ''' the surname, with no trailing comma.
    ''' </summary>
    Public Function NameVorname(ByVal Nachname As String, ByVal Vorname As String, ByVal Length As Integer) As String
        Dim s As String
        Dim t As String
        s = RTrim(Mid(Nachname, 1, Length))
        t = RTrim(Mid(Vorname, 1, Length))
        If t = "" Then
            NameVorname = s
        Else
            NameVorname = s & ", " & t
        End If
    End Function
    ''' <summary>
    ''' Returns the first name from "-01" to "-99" that does not exist yet. When all 99 exist it
    ''' returns the "-xx" name without checking whether that one exists.
    ''' </summary>
    Public Function CreateCopyFileNameIfExists(ByVal FileName As String, ByVal Ext As String) As String
        Dim i As Integer
        Dim s As String
        For i = 1 To 99
            s = FileName & "-" & str0(i, 2) & "." & Ext
            If Not ELS_MOBILE.FileExists(s, False) Then
                CreateCopyFileNameIfExists = s
                Exit Function
            End If
        Next i
        CreateCopyFileNameIfExists = FileName & "-xx." & Ext
    End Function
    ''' <summary>
    ''' FileInfo.Name keeps only the part after the last directory separator.
    ''' </summary>
    Public Function ExtractFileName(ByVal FileName As String) As String
        Dim fi As FileInfo = New FileInfo(FileName)
        Return fi.Name
    End Function
    ''' <summary>
    ''' Four bytes hold 32 bits from the top down: day 5, month 4, year 6 (plus 2000), hour 5,
    ''' minute 6, second 6. Bytes 7B 30 DB 5E decode to day 15, month 6, year 2024, 13:45:30. The
    ''' month and minute fields each cross a byte boundary.
    ''' </summary>
    Public Sub Convert_OEM_ACM_PRO_DateTime(ByVal buffer() As Byte, ByVal idx As Integer, ByRef xtag As Integer, ByRef xmonat As Integer, ByRef xjahr As Integer, ByRef xstunde As Integer, ByRef xminute As Integer, ByRef xsekunde As Integer)
        xtag = (buffer(idx) And &HF8) \ 8
        xmonat = (buffer(idx) And &H7) * 2 + (buffer(idx + 1) And &H80) \ &H80
        xjahr = (buffer(idx + 1) And &H7E) \ 2 + 2000
        xstunde = (buffer(idx + 1) And &H1) * 16 + (buffer(idx + 2) And &HF0) \ &H10
        xminute = (buffer(idx + 2) And &HF) * 4 + (buffer(idx + 3) And &HC0) \ &H40
        xsekunde = buffer(idx + 3) And &H3F
    End Sub
    ''' <summary>
    ''' Writes the low byte of i as 8 bits, highest first, then keeps the last bitCnt characters:
    ''' i=6, bitCnt=4 gives "00000110", then Mid from 5, which is "0110". Higher bits of i are
    ''' dropped without warning.
    ''' </summary>
    Private Function IntToBitString(ByVal i As Integer, ByVal bitCnt As Integer) As String
        Dim t As String

        If (i And &H80) = 0 Then t = "0" Else t = "1"
        If (i And &H40) = 0 Then t = t + "0" Else t = t + "1"
        If (i And &H20) = 0 Then t = t + "0" Else t = t + "1"
        If (i And &H10) = 0 Then t = t + "0" Else t = t + "1"
        If (i And &H8) = 0 Then t = t + "0" Else t = t + "1"
        If (i And &H4) = 0 Then t = t + "0" Else t = t + "1"
        If (i And &H2) = 0 Then t = t + "0" Else t = t + "1"
        If (i And &H1) = 0 Then t = t + "0" Else t = t + "1"

        ' Zu interpretierende Ziffer enthält immer mind. 1 Bit
        If bitCnt > 7 Then
            Return t
        End If

        bitCnt -= 1 'Um die Stellen der Substring-Funktion anzupassen (Basis = 1)
        Return Mid(t, 8 - bitCnt)
    End Function
    ''' <summary>
    ''' Inverse of IntToBitString for 8 characters. Anything other than "1", including missing
    ''' characters, is read as 0.
    ''' </summary>
    Private Function Bit8ToByte(ByVal bit8 As String) As Byte
        Dim b As Byte

        If Mid(bit8, 1, 1) = "1" Then
            b = b Or &H80
        End If
        If Mid(bit8, 2, 1) = "1" Then
            b = b Or &H40
        End If
        If Mid(bit8, 3, 1) = "1" Then
            b = b Or &H20
        End If
        If Mid(bit8, 4, 1) = "1" Then
            b = b Or &H10
        End If

        If Mid(bit8, 5, 1) = "1" Then
            b = b Or &H8
        End If
        If Mid(bit8, 6, 1) = "1" Then
            b = b Or &H4
        End If
        If Mid(bit8, 7, 1) = "1" Then
            b = b Or &H2
        End If
        If Mid(bit8, 8, 1) = "1" Then
            b = b Or &H1
        End If

        Return b

    End Function
    ''' <summary>
    ''' Rebuilds the 32-bit layout read by Convert_OEM_ACM_PRO_DateTime from bit strings of
    ''' 5+4+6+5+6+6 = 32 characters, then writes 4 bytes. xjahr goes in as given: the decoder's
    ''' +2000 is not undone here, so for the round trip to hold the caller passes the offset (24,
    ''' not 2024).
    ''' </summary>
    Public Sub ReConvert_OEM_ACM_PRO_DateTime(ByRef buffer() As Byte, ByVal idx As Integer, ByVal xtag As Integer, ByVal xmonat As Integer, ByVal xjahr As Integer, ByVal xstunde As Integer, ByVal xminute As Integer, ByVal xsekunde As Integer)
        Dim bitstr As String
        bitstr = IntToBitString(xtag, 5)
        Dim bits As String = IntToBitString(xmonat, 4)
        bitstr = bitstr + bits
        bits = IntToBitString(xjahr, 6)
        bitstr = bitstr + bits
        bits = IntToBitString(xstunde, 5)
        bitstr = bitstr + bits
        bits = IntToBitString(xminute, 6)
        bitstr = bitstr + bits
        bits = IntToBitString(xsekunde, 6)
        bitstr = bitstr + bits

        Dim i As Integer
        ' Each field is at most 7 bits, so IntToBitString returns exactly bitCnt characters and
        ' the total is 32; the guard keeps the buffer untouched otherwise.
        If bitstr.Length <> 32 Then
            Exit Sub
        End If

        Dim p As Integer = 1
        For i = 0 To 3
            buffer(idx + i) = Bit8ToByte(Mid(bitstr, p, 8))
            p += 8
        Next i

    End Sub
    ''' <summary>
    ''' Builds 64 hex digits, each group of 8 written low byte first. First come the January 1 UTC
    ''' offset and the daylight delta in seconds. Then, for this year and the next two, the start
    ''' and end of daylight time go through Set_DateTimeI_1970; a year without a change that year
    ''' gets 16 zeros. DateError is only ever set to True, so the caller must clear it beforehand.
    ''' </summary>
    Public Function Get_UTC_TimezoneInfo(ByRef DateError As Boolean) As String
        Dim r As String
        Dim v As Double
        Dim time As DateTime
        Dim last_DaylightSavings As DateTime
        Dim offset As Double
        Dim daylig As Double
        Dim sommer As Double
        Dim xdatei As Integer
        Dim xjahr As Integer
        Dim tmzn As TimeZone
        Dim tmdlc(2) As Globalization.DaylightTime

        Try
            tmzn = TimeZone.CurrentTimeZone
            time = DateTime.Now
            xjahr = time.Year
            tmdlc(0) = tmzn.GetDaylightChanges(xjahr + 0)
            tmdlc(1) = tmzn.GetDaylightChanges(xjahr + 1)
            tmdlc(2) = tmzn.GetDaylightChanges(xjahr + 2)
            last_DaylightSavings = New DateTime(xjahr, 1, 1)

            ' The offset is taken on January 1, and it is used as the standard offset for every
            ' change date below.
            offset = tmzn.GetUtcOffset(last_DaylightSavings).TotalSeconds

            daylig = tmdlc(0).Delta.TotalSeconds
            sommer = offset + daylig

            r = hex0LoHi(CInt(offset), 8)
            r = r + hex0LoHi(CInt(daylig), 8)
            If tmdlc(0).Start.Year = xjahr Then
                ' The start is shifted by the standard offset and the end by offset plus delta.
                ' With offset 3600 and delta 3600, a start at 02:00 and an end at 03:00 both
                ' become 01:00.
                xdatei = Set_DateTimeI_1970(DateAdd(DateInterval.Second, -offset, tmdlc(0).Start))
                r = r + hex0LoHi(xdatei, 8)
                xdatei = Set_DateTimeI_1970(DateAdd(DateInterval.Second, -sommer, tmdlc(0).End))
                r = r + hex0LoHi(xdatei, 8)
            Else
                r = r + StringS("0", 2 * 8)
            End If
            If tmdlc(1).Start.Year = xjahr + 1 Then
                xdatei = Set_DateTimeI_1970(DateAdd(DateInterval.Second, -offset, tmdlc(1).Start))
                r = r + hex0LoHi(xdatei, 8)
                xdatei = Set_DateTimeI_1970(DateAdd(DateInterval.Second, -sommer, tmdlc(1).End))
                r = r + hex0LoHi(xdatei, 8)
            Else
                r = r + StringS("0", 2 * 8)
            End If
            If tmdlc(2).Start.Year = xjahr + 2 Then
                xdatei = Set_DateTimeI_1970(DateAdd(DateInterval.Second, -offset, tmdlc(2).Start))
                r = r + hex0LoHi(xdatei, 8)
                xdatei = Set_DateTimeI_1970(DateAdd(DateInterval.Second, -sommer, tmdlc(2).End))
                r = r + hex0LoHi(xdatei, 8)
            Else
                r = r + StringS("0", 2 * 8)
            End If

            ' Eight groups of 8 digits give 64. Any other length gives the same all-zero block as
            ' the exception path.
            If r.Length <> 64 Then
                DateError = True
                Return StringS("0", 64)
            End If

            Return r
        Catch ex As Exception
            Dim msg = ex.Message
            If ELS_MOBILE.DO_DEBUGMODE Then MsgBox1(msg, MsgBoxStyle.Exclamation)
            DateError = True
            Return StringS("0", 64)
        End Try

    End Function
End Module
