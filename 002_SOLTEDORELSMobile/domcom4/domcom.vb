' domcom4.domcom: the ELS protocol engine (the older sibling of domcom5e.domcom). Holds the data
' buffers the callers fill before a command, builds the radio frame of an ELS command from them and
' turns the answer bytes into the text the callers parse.
'
' Frame: a 12-byte header ([0] length-1, [1..2] sync word LoHi, [3] RF sequence number, [4] flags
' (bit0 = AES), [5] error, [6] n, [7] command, [8] packet id, [9] device type, [10..11] block number LoHi)
' and n = 0 or 2 + 16*k data bytes: the AES sequence number (LoHi), then [m][m payload bytes] in blocks
' of 16 (AES-128-CBC with the key of PRO_SetAESKeyBuf32 when it was set with Encrypt = True).
' The payload of a command holds the buffers of that command; a read command has none. What a set
' command writes is what its read command gets back (D/E, 68/78, U8/V8, H8/T8, Q8/R8, F/T).
Imports System.Collections.Generic
Imports System.Security.Cryptography
Imports skwcomm4
Imports skwsock5

Public Class domcom

    Private Const CF_DATA_QUERY As Byte = &H30
    Private Const CF_DATA_QUERY_PAGE2 As Byte = &H34
    Private Const KEY_RECORD_LEN As Integer = 19 '         as the device stores a key (and "T" returns it)
    Private Const KEYS_PER_BLOCK As Integer = 5 '          "F": kits of five
    Private Const BLACKLIST_PER_BLOCK As Integer = 20 '    "V": twenty cards a row

    Private _CommObject As xcomm
    Private _SockObject As xsock

    Private sendbuf(255) As Byte
    Private recvbuf(255) As Byte
    Private recvbufX(255) As Byte

    Private AnlagenTyp As Byte
    Private AnlagenSNr As Integer
    Private EpromLen As Integer
    Private EpromAdr As Integer
    Private EpromBuf(255) As Byte
    Private AESKey(15) As Byte
    Private AESEncrypt As Boolean
    Private DisableProSNrCheck As Boolean
    Private RFSequenceNr As Byte
    Private LastDeviceTyp As Byte
    Private LastDeviceSNr As Integer

    Private _DeviceCount As Integer
    Private _KeyCount As Integer
    Private _KeyDevice As Integer
    Private _FTagCount As Integer
    Private _ZZoneCount As Integer
    Private _THK_AESCount As Integer

    Private DevKeyCnt() As Integer
    Private KeyBuf(,)() As Byte '                         (device, key) -> 19-byte key record
    Private FTagBuf(255, 3) As Byte
    Private ZZoneBuf7(31)() As Byte '                     zone counter -> zone number + 7 days x 3 fields x 4
    Private ZZoneBuf4(31)() As Byte '                     zone number -> 4 dates x 3 fields x 4

    Public WriteOnly Property CommObject() As xcomm
        Set(ByVal value As xcomm)
            _CommObject = value
        End Set
    End Property

    Public WriteOnly Property SockObject() As xsock
        Set(ByVal value As xsock)
            _SockObject = value
        End Set
    End Property

    ''' <summary>Number of devices of the key tables; set it before KeyCount.</summary>
    Public Property DeviceCount() As Integer
        Get
            Return _DeviceCount
        End Get
        Set(ByVal value As Integer)
            _DeviceCount = value
            ReDim DevKeyCnt(value)
        End Set
    End Property

    ''' <summary>Number of key slots a device; clears the key tables.</summary>
    Public Property KeyCount() As Integer
        Get
            Return _KeyCount
        End Get
        Set(ByVal value As Integer)
            _KeyCount = value
            ReDim KeyBuf(_DeviceCount, value)
        End Set
    End Property

    ''' <summary>The device whose keys "F" and "V" send.</summary>
    Public Property KeyDevice() As Integer
        Get
            Return _KeyDevice
        End Get
        Set(ByVal value As Integer)
            _KeyDevice = value
        End Set
    End Property

    ''' <summary>Entries of Set_FTagBuf ("K", "P8"); for "D" the radio channel.</summary>
    Public Property FTagCount() As Integer
        Get
            Return _FTagCount
        End Get
        Set(ByVal value As Integer)
            _FTagCount = value
        End Set
    End Property

    Public Property ZZoneCount() As Integer
        Get
            Return _ZZoneCount
        End Get
        Set(ByVal value As Integer)
            _ZZoneCount = value
        End Set
    End Property

    ''' <summary>AES sequence number: counts the frames built; the caller sets 0 before a command.</summary>
    Public Property THK_AESCount() As Integer
        Get
            Return _THK_AESCount
        End Get
        Set(ByVal value As Integer)
            _THK_AESCount = value
        End Set
    End Property

    ''' <summary>
    ''' Switches the check of the answering device off for the next answer ("N" answers with the type and
    ''' serial number of the device; with the check on, another device's answer gives no text).
    ''' </summary>
    Public WriteOnly Property PRO_DisableSNrCheck() As Boolean
        Set(ByVal value As Boolean)
            DisableProSNrCheck = value
        End Set
    End Property

    ''' <summary>The system (source) device sent with "N" and "R".</summary>
    Public Sub Set_AnlagenDevice(ByVal aTyp As Byte, ByVal aSNr As Integer)
        AnlagenTyp = aTyp
        AnlagenSNr = aSNr
    End Sub

    ''' <summary>eLen bytes of Set_EpromHexBuf are sent; with eAdr >= 0 ("C") eLen bytes from eAdr are read.</summary>
    Public Sub Set_EpromAddr(ByVal eLen As Integer, ByVal eAdr As Integer)
        EpromLen = eLen
        EpromAdr = eAdr
    End Sub

    Public Sub Set_EpromHexBuf(ByVal hBuf As String)
        System.Array.Clear(EpromBuf, 0, EpromBuf.Length)
        For i As Integer = 0 To Len(hBuf) \ 2 - 1
            EpromBuf(i) = valHexStrB(Mid(hBuf, 2 * i + 1, 2))
        Next
    End Sub

    ''' <summary>The AES key (32 hex characters) of the next frames; Encrypt = True sends them encrypted.</summary>
    Public Sub PRO_SetAESKeyBuf32(ByVal AESKey32 As String, ByVal Encrypt As Boolean)
        For i As Integer = 0 To 15
            AESKey(i) = valHexStrB(Mid(AESKey32, 2 * i + 1, 2))
        Next
        AESEncrypt = Encrypt
    End Sub

    Public Sub Set_DevKeyCntBuf(ByVal devIdx As Integer, ByVal keyCnt As Integer)
        DevKeyCnt(devIdx) = keyCnt
    End Sub

    ''' <summary>Type, serial number and time zone of a key slot (1-based).</summary>
    Public Sub Set_KeyBuf(ByVal devIdx As Integer, ByVal keyIdx As Integer, ByVal kTyp As Byte, ByVal kSNr As Integer, ByVal kZZone As Byte)
        Dim r() As Byte = KeyRecord(devIdx, keyIdx)
        r(0) = kTyp
        Insert_DeviceSNr(kSNr, 1, r)
        r(18) = kZZone
    End Sub

    ''' <summary>
    ''' Transponder mode, validity (ddMMyyHHmm as a number), SPS access and special access of a key slot.
    ''' Access2 carries the permanent open/closed state in its top byte.
    ''' </summary>
    Public Sub Set_KeyBuf_OEM(ByVal devIdx As Integer, ByVal keyIdx As Integer, ByVal kTyp As Byte, ByVal GueltigVon As Double, ByVal GueltigBis As Double, ByVal Access1 As Integer, ByVal Access2 As Integer)
        Dim r() As Byte = KeyRecord(devIdx, keyIdx)
        r(5) = kTyp
        PRO_Insert_Gueltig(GueltigVon, 6, r)
        PRO_Insert_Gueltig(GueltigBis, 11, r)
        r(16) = (Access2 >> 24) And &HFF
        r(17) = Access1 And &HFF
    End Sub

    Public Sub Set_FTagBuf(ByVal idx As Integer, ByVal tag As Byte, ByVal monat As Byte, ByVal jhd As Byte, ByVal jahr As Byte)
        FTagBuf(idx, 0) = tag
        FTagBuf(idx, 1) = monat
        FTagBuf(idx, 2) = jhd
        FTagBuf(idx, 3) = jahr
    End Sub

    ''' <summary>Week of a time zone: zBuf(day 1-7, field 1-3, from hour/minute, to hour/minute 1-4).</summary>
    Public Sub Set_ZZoneBuf7(ByVal zCounter As Byte, ByVal zNumber As Integer, ByVal zBuf(,,) As Byte)
        Dim b(84) As Byte
        b(0) = zNumber And &HFF
        Copy_ZoneBuf(zBuf, 7, b, 1)
        ZZoneBuf7(zCounter) = b
    End Sub

    ''' <summary>The four date entries of a time zone: zBuf(entry 1-4, field 1-3, 1-4).</summary>
    Public Sub Set_ZZoneBuf4(ByVal zNumber As Integer, ByVal zBuf(,,) As Byte)
        Dim b(47) As Byte
        Copy_ZoneBuf(zBuf, 4, b, 0)
        ZZoneBuf4(zNumber) = b
    End Sub

    ''' <summary>
    ''' Builds in sBuf the radio frame of ELS command bCmd to the device, from the buffers of that command.
    ''' bReplyBit = the RF sequence number the device answers with, PackReadTimeOut = the AES sequence
    ''' number, SBFlags = the time in ms the command needs at least.
    ''' </summary>
    Public Sub Build_PRO_RFCommand(ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer, ByVal bCmd As Byte, ByVal BlockNr As Integer, ByVal SyncWord As Integer, ByRef sBuf() As Byte, ByRef bReplyBit As Byte, ByRef PackReadTimeOut As Integer, ByRef SBFlags As Integer)
        Dim payload() As Byte = Build_Payload(bCmd, BlockNr)
        Dim m As Integer = payload.Length
        Dim n As Integer = 0

        LastDeviceTyp = DeviceTyp
        LastDeviceSNr = DeviceSNr
        If RFSequenceNr = &HFF Then RFSequenceNr = 1 Else RFSequenceNr = RFSequenceNr + 1
        _THK_AESCount = _THK_AESCount + 1

        System.Array.Clear(sendbuf, 0, sendbuf.Length)
        If m > 0 Then
            Dim blocks(((m + 16) \ 16) * 16 - 1) As Byte
            blocks(0) = m
            System.Array.Copy(payload, 0, blocks, 1, m)
            If AESEncrypt Then blocks = AES_CBC(blocks)
            n = 2 + blocks.Length
            sendbuf(12) = _THK_AESCount And &HFF
            sendbuf(13) = (_THK_AESCount >> 8) And &HFF
            System.Array.Copy(blocks, 0, sendbuf, 14, blocks.Length)
        End If
        sendbuf(0) = 11 + n
        sendbuf(1) = SyncWord And &HFF
        sendbuf(2) = (SyncWord >> 8) And &HFF
        sendbuf(3) = RFSequenceNr
        If AESEncrypt And m > 0 Then sendbuf(4) = 1
        sendbuf(6) = n
        sendbuf(7) = bCmd
        If 12 + n <= 110 Then sendbuf(8) = CF_DATA_QUERY Else sendbuf(8) = CF_DATA_QUERY_PAGE2
        sendbuf(9) = DeviceTyp
        sendbuf(10) = BlockNr And &HFF
        sendbuf(11) = (BlockNr >> 8) And &HFF

        System.Array.Copy(sendbuf, sBuf, MinI(sBuf.Length, 12 + n))
        bReplyBit = RFSequenceNr
        PackReadTimeOut = _THK_AESCount
        SBFlags = Command_Wait(bCmd, m)
    End Sub

    ''' <summary>
    ''' The answer of command bCmd as text: rBuf(0) command, (1) error, (2) length, from (3) dataLen bytes.
    ''' "T" (keys) and "K8" (events) give one character a byte, "E" the date and time
    ''' "w dd.mm.yyyy hh:mm:ss - dd.mm.yyyy hh:mm:ss" (local - UTC), every other command hex.
    ''' </summary>
    Public Function Build_PRO_RFReturnData(ByVal bCmd As Byte, ByVal rBuf() As Byte, ByVal dataLen As Integer) As String
        Dim s As String = ""
        Dim snrCheck As Boolean = Not DisableProSNrCheck

        DisableProSNrCheck = False
        System.Array.Clear(recvbufX, 0, recvbufX.Length)
        recvbufX(0) = MinI(dataLen + 2, 255)
        System.Array.Copy(rBuf, 1, recvbufX, 1, MinI(dataLen + 2, MinI(rBuf.Length - 1, 255)))

        Select Case bCmd
            Case &H54, &HCB ' // T, K8
                For i As Integer = 0 To dataLen - 1
                    s = s & Chr(rBuf(3 + i))
                Next
            Case &H45 ' // E
                If dataLen >= 11 Then
                    Dim utc As Date = New Date(1970, 1, 1).AddSeconds(BitConverter.ToUInt32(rBuf, 10))
                    s = CStr(rBuf(3)) & " " & DateTimeText(rBuf(4), rBuf(5), 2000 + rBuf(6), rBuf(7), rBuf(8), rBuf(9)) & " - " &
                        DateTimeText(utc.Day, utc.Month, utc.Year, utc.Hour, utc.Minute, utc.Second)
                Else
                    s = HexStr(rBuf, 3, dataLen)
                End If
            Case &H4E ' // N: the device names itself
                s = HexStr(rBuf, 3, dataLen)
                If snrCheck AndAlso Mid(s, 1, 10) <> hex0(LastDeviceTyp, 2) & hex0(LastDeviceSNr, 8) Then s = ""
            Case Else
                s = HexStr(rBuf, 3, dataLen)
        End Select
        Return s
    End Function

    ''' <summary>
    ''' Sends ELS command cmd (one character) over CommObject, or with SendViaSock over SockObject, and reads
    ''' the answer into retinfo. Returns 0 (data), -4 (no data), -5 (timeout), -8 (answer can't be read),
    ''' -9 (no link), 2 (the device reports an error).
    ''' </summary>
    Public Function Send_Command(ByVal DeviceTyp As Byte, ByVal DeviceSNr As Integer, ByVal cmd As String, ByVal BlockNr As Integer, ByVal SyncWord As Integer, ByVal timeout As Integer, ByVal RetryCount As Integer, ByVal SendViaSock As Boolean, ByVal WaitForAnswer As Boolean, ByVal KeepPortOpen As Boolean, ByVal NoSNrCheck As Boolean, ByVal ClearInput As Boolean, ByRef retinfo As String) As Integer
        Dim bCmd As Byte = Asc(cmd) And &HFF
        Dim sBuf(255) As Byte
        Dim rBuf(255) As Byte
        Dim seq As Byte
        Dim aesSeq, wait As Integer
        Dim answer As String
        Dim t As Integer

        retinfo = ""
        If (SendViaSock And _SockObject Is Nothing) Or (Not SendViaSock And _CommObject Is Nothing) Then Return -9
        Try
            If Not Link_PortOpen(SendViaSock) Then Link_PortOpen(SendViaSock) = True
        Catch ex As Exception
            retinfo = "(" & ex.Message & ")"
            Return -9
        End Try
        If NoSNrCheck Then DisableProSNrCheck = True
        If ClearInput Then Link_Input(SendViaSock)

        For attempt As Integer = 0 To RetryCount
            Build_PRO_RFCommand(DeviceTyp, DeviceSNr, bCmd, BlockNr, SyncWord, sBuf, seq, aesSeq, wait)
            Link_Output(SendViaSock, sBuf, sBuf(0) + 1)
            If Not WaitForAnswer Then Return Close_Link(SendViaSock, KeepPortOpen, -4)

            System.Array.Clear(recvbuf, 0, recvbuf.Length)
            answer = ""
            t = Environment.TickCount
            Do While Environment.TickCount - t < MaxI(timeout, wait)
                answer = answer & Link_Input(SendViaSock)
                ' // a PHY ack {2, 0x10, seq} is skipped
                If Len(answer) >= 3 AndAlso Asc(answer) = 2 AndAlso Asc(Mid(answer, 2, 1)) = &H10 Then answer = Mid(answer, 4)
                If Len(answer) >= 12 AndAlso Len(answer) >= Asc(answer) + 1 Then Exit Do
                System.Threading.Thread.Sleep(5)
            Loop
            If Len(answer) >= 12 AndAlso Len(answer) >= Asc(answer) + 1 Then
                recvbuf(0) = Asc(answer)
                For i As Integer = 1 To recvbuf(0)
                    recvbuf(i) = Asc(Mid(answer, i + 1, 1)) And &HFF
                Next
                Return Close_Link(SendViaSock, KeepPortOpen, Read_Answer(bCmd, rBuf, retinfo))
            End If
        Next
        Return Close_Link(SendViaSock, KeepPortOpen, -5)
    End Function

    ''' <summary>The last frame built, as hex and text.</summary>
    Public Function Get_SendBufDebug() As String
        Return BufDebug(sendbuf, sendbuf(0) + 1)
    End Function

    ''' <summary>The last answer read by Send_Command.</summary>
    Public Function Get_RecvBufDebug() As String
        Return BufDebug(recvbuf, recvbuf(0) + 1)
    End Function

    ''' <summary>The last radio answer given to Build_PRO_RFReturnData (error, length, data).</summary>
    Public Function Get_RecvBufXDebug() As String
        Return BufDebug(recvbufX, recvbufX(0) + 1)
    End Function

    ' ------------------------------------------------------------------------------------------------

    ''' <summary>The payload of command bCmd (block BlockNr) from the buffers; empty for a read command.</summary>
    Private Function Build_Payload(ByVal bCmd As Byte, ByVal BlockNr As Integer) As Byte()
        Dim p As New List(Of Byte)
        Dim i As Integer

        Select Case bCmd
            Case &H44 ' // D: local date and time, UTC seconds since 1970, radio channel
                Dim d As Date = Now
                p.AddRange(New Byte() {Weekday(d, FirstDayOfWeek.Monday) - 1, d.Day, d.Month, d.Year - 2000, d.Hour, d.Minute, d.Second})
                p.AddRange(BitConverter.GetBytes(CInt(DateDiff(DateInterval.Second, New Date(1970, 1, 1), d.ToUniversalTime()))))
                p.Add(_FTagCount And &HFF)
            Case &H4B, &HD0 ' // K (holidays), P8 (vacations): count, then day, month, century, year
                p.Add(_FTagCount And &HFF)
                For i = 1 To _FTagCount
                    For j As Integer = 0 To 3
                        p.Add(FTagBuf(i, j))
                    Next
                Next
            Case &H4C ' // L: time zone BlockNr (1-based): count, number, week, dates
                p.Add(_ZZoneCount And &HFF)
                If BlockNr >= 1 AndAlso BlockNr <= 31 AndAlso ZZoneBuf7(BlockNr) IsNot Nothing Then
                    p.AddRange(ZZoneBuf7(BlockNr))
                    If ZZoneBuf4(ZZoneBuf7(BlockNr)(0)) IsNot Nothing Then p.AddRange(ZZoneBuf4(ZZoneBuf7(BlockNr)(0)))
                End If
            Case &H46 ' // F: block BlockNr of the keys of KeyDevice, 19 bytes a key
                For Each r As Byte() In Keys_Of_Block(BlockNr, KEYS_PER_BLOCK)
                    p.AddRange(r)
                Next
            Case &H56 ' // V: block BlockNr of the blacklist, type and serial number a card
                For Each r As Byte() In Keys_Of_Block(BlockNr, BLACKLIST_PER_BLOCK)
                    For i = 0 To 4
                        p.Add(r(i))
                    Next
                Next
            Case Else
                If EpromAdr >= 0 Then ' // C: read EpromLen bytes from EpromAdr
                    p.AddRange(New Byte() {EpromAdr And &HFF, (EpromAdr >> 8) And &HFF, EpromLen And &HFF})
                Else
                    If bCmd = &H4E Or bCmd = &H52 Then ' // N, R: the system device first
                        p.Add(AnlagenTyp)
                        p.AddRange(New Byte() {(AnlagenSNr >> 24) And &HFF, (AnlagenSNr >> 16) And &HFF, (AnlagenSNr >> 8) And &HFF, AnlagenSNr And &HFF})
                    End If
                    For i = 0 To EpromLen - 1
                        p.Add(EpromBuf(i))
                    Next
                End If
        End Select
        Return p.ToArray()
    End Function

    ''' <summary>The keys of KeyDevice that were set, block BlockNr (1-based) of perBlock.</summary>
    Private Function Keys_Of_Block(ByVal BlockNr As Integer, ByVal perBlock As Integer) As List(Of Byte())
        Dim keys As New List(Of Byte())
        If KeyBuf Is Nothing OrElse DevKeyCnt Is Nothing OrElse _KeyDevice > KeyBuf.GetUpperBound(0) Then Return keys
        For k As Integer = 1 To MinI(DevKeyCnt(_KeyDevice), KeyBuf.GetUpperBound(1))
            If KeyBuf(_KeyDevice, k) IsNot Nothing Then keys.Add(KeyBuf(_KeyDevice, k))
        Next
        Dim first As Integer = (BlockNr - 1) * perBlock
        If first < 0 Or first >= keys.Count Then Return New List(Of Byte())
        Return keys.GetRange(first, MinI(perBlock, keys.Count - first))
    End Function

    Private Function KeyRecord(ByVal devIdx As Integer, ByVal keyIdx As Integer) As Byte()
        If KeyBuf(devIdx, keyIdx) Is Nothing Then KeyBuf(devIdx, keyIdx) = New Byte(KEY_RECORD_LEN - 1) {}
        Return KeyBuf(devIdx, keyIdx)
    End Function

    ''' <summary>The time in ms command bCmd needs on the device, by the amount it writes.</summary>
    Private Function Command_Wait(ByVal bCmd As Byte, ByVal m As Integer) As Integer
        Select Case bCmd
            Case &H58 ' // X: soft reset
                Return 3500
            Case &H48, &H57 ' // H, W: delete all keys / the blacklist
                Return 2000
            Case &H46, &H56, &H4C, &H4B, &HD0 ' // F, V, L, K, P8: written to the EEPROM
                Return m * 15 + 600
            Case Else
                Return 800
        End Select
    End Function

    ''' <summary>The answer frame in recvbuf as a return code and (in retinfo) text.</summary>
    Private Function Read_Answer(ByVal bCmd As Byte, ByVal rBuf() As Byte, ByRef retinfo As String) As Integer
        Dim n As Integer = recvbuf(6)
        If recvbuf(7) <> bCmd Then Return -8
        If recvbuf(5) <> 0 Then Return 2
        If n = 0 Then Return -4
        If n < 18 OrElse (n - 2) Mod 16 <> 0 Then Return -8

        Dim blocks(n - 3) As Byte
        System.Array.Copy(recvbuf, 14, blocks, 0, n - 2)
        If (recvbuf(4) And 1) <> 0 Then blocks = AES_CBC(blocks, False, recvbuf(12), recvbuf(13))
        If blocks(0) >= blocks.Length Then Return -8
        If blocks(0) = 0 Then Return -4
        rBuf(0) = bCmd
        rBuf(2) = blocks(0)
        System.Array.Copy(blocks, 1, rBuf, 3, blocks(0))
        retinfo = Build_PRO_RFReturnData(bCmd, rBuf, rBuf(2))
        Return 0
    End Function

    Private Function AES_CBC(ByVal blocks() As Byte, Optional ByVal encrypt As Boolean = True, Optional ByVal seqLo As Byte = 0, Optional ByVal seqHi As Byte = 0) As Byte()
        Dim iv(15) As Byte
        If encrypt Then
            iv(0) = _THK_AESCount And &HFF
            iv(1) = (_THK_AESCount >> 8) And &HFF
        Else
            iv(0) = seqLo
            iv(1) = seqHi
        End If
        Using aes As Aes = Aes.Create()
            aes.Mode = CipherMode.CBC
            aes.Padding = PaddingMode.None
            aes.Key = AESKey
            aes.IV = iv
            Dim t As ICryptoTransform = If(encrypt, aes.CreateEncryptor(), aes.CreateDecryptor())
            Return t.TransformFinalBlock(blocks, 0, blocks.Length)
        End Using
    End Function

    Private Property Link_PortOpen(ByVal viaSock As Boolean) As Boolean
        Get
            If viaSock Then Return _SockObject.PortOpen Else Return _CommObject.PortOpen
        End Get
        Set(ByVal value As Boolean)
            If viaSock Then _SockObject.PortOpen = value Else _CommObject.PortOpen = value
        End Set
    End Property

    Private Sub Link_Output(ByVal viaSock As Boolean, ByVal buf() As Byte, ByVal count As Integer)
        Dim s As String = ""
        For i As Integer = 0 To count - 1
            s = s & Chr(buf(i))
        Next
        If viaSock Then _SockObject.Output = s Else _CommObject.Output = s
    End Sub

    Private Function Link_Input(ByVal viaSock As Boolean) As String
        If viaSock Then
            If _SockObject.InBufferCount > 0 Then Return _SockObject.xInput
        ElseIf _CommObject.InBufferCount > 0 Then
            Return _CommObject.Input
        End If
        Return ""
    End Function

    Private Function Close_Link(ByVal viaSock As Boolean, ByVal KeepPortOpen As Boolean, ByVal retcode As Integer) As Integer
        If Not KeepPortOpen Then Link_PortOpen(viaSock) = False
        Return retcode
    End Function

    Private Sub Copy_ZoneBuf(ByVal zBuf(,,) As Byte, ByVal entries As Integer, ByVal b() As Byte, ByVal idx As Integer)
        For e As Integer = 1 To entries
            For f As Integer = 1 To 3
                For v As Integer = 1 To 4
                    b(idx) = zBuf(e, f, v)
                    idx = idx + 1
                Next
            Next
        Next
    End Sub

    ''' <summary>A validity ddMMyyHHmm as 5 bytes day, month, year, hour, minute (minutes to 5).</summary>
    Private Sub PRO_Insert_Gueltig(ByVal gu As Double, ByVal idx As Integer, ByRef Buffer() As Byte)
        Dim s As String = Right(StringS("0", 9) + CStr(gu), 10)
        Mid(s, 9, 2) = str0((CInt(Val(Right(s, 2))) \ 5) * 5, 2)
        For i As Integer = 1 To 10 Step 2
            Buffer(idx) = CByte(Mid(s, i, 2))
            idx = idx + 1
        Next
    End Sub

    Private Function BufDebug(ByVal buf() As Byte, ByVal count As Integer) As String
        If buf(0) = 0 Then Return "<no data>"
        Dim s1 As String = ""
        Dim s2 As String = ""
        For i As Integer = 0 To MinI(count, buf.Length) - 1
            s1 = s1 & hex0(buf(i), 2) & " "
            If buf(i) > &H1F And buf(i) < &H7F Then s2 = s2 & Chr(buf(i)) Else s2 = s2 & "."
        Next
        Return RTrim(s1) & "  <" & s2 & ">"
    End Function

    Private Function HexStr(ByVal buf() As Byte, ByVal idx As Integer, ByVal count As Integer) As String
        Dim s As String = ""
        For i As Integer = idx To idx + count - 1
            s = s & hex0(buf(i), 2)
        Next
        Return s
    End Function

    Private Sub Insert_DeviceSNr(ByVal DeviceSNr As Integer, ByVal idx As Integer, ByRef Buffer() As Byte)
        Dim s As String = hex0(DeviceSNr, 8)
        For i As Integer = 1 To 8 Step 2
            Buffer(idx) = valHexStrB(Mid(s, i, 2))
            idx = idx + 1
        Next
    End Sub

    Private Function DateTimeText(ByVal tag As Integer, ByVal monat As Integer, ByVal jahr As Integer, ByVal std As Integer, ByVal min As Integer, ByVal sek As Integer) As String
        Return str0(tag, 2) & "." & str0(monat, 2) & "." & str0(jahr, 4) & " " & str0(std, 2) & ":" & str0(min, 2) & ":" & str0(sek, 2)
    End Function

    Private Function valHexStrB(ByVal v As String) As Byte
        If v = "" Then Return 0
        Return CByte(Val("&H" & v) And &HFF)
    End Function

    Private Function StringS(ByVal s As String, ByVal count As Integer) As String
        Return New String(s.Chars(0), count)
    End Function

    Private Function hex0(ByVal x As Integer, ByVal stellen As Integer) As String
        Return Right(StringS("0", stellen) & Hex(x), stellen)
    End Function

    Private Function str0(ByVal x As Integer, ByVal stellen As Integer) As String
        Return Right(StringS("0", stellen) & CStr(x), stellen)
    End Function

    Private Function MinI(ByVal a As Integer, ByVal b As Integer) As Integer
        If a < b Then MinI = a Else MinI = b
    End Function

    Private Function MaxI(ByVal a As Integer, ByVal b As Integer) As Integer
        If a > b Then MaxI = a Else MaxI = b
    End Function

End Class
