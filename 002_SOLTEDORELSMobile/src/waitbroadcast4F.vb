''' <summary>
''' Shows a wait dialog that blocks in its Shown handler until an RF broadcast packet arrives or the
''' wait runs out, then validates the packet and fills xBroadcastData. Callers set the input
''' properties (timeout, CPU id, device type) before showing it, and read AnlagenNr and
''' BroadcastDotData afterwards. DialogResult OK marks a parsed packet; Cancel marks a rejected,
''' empty or failed one. Tag selects the prompt text, a 100 ms timer counts the progress bar down
''' over the same wait span, and the Esc button cancels the pending receive on STKCOM_4.stkcom4.
''' </summary>
Public Class waitbroadcast4F

    ''' <summary>
    ''' Stays "--------" until a received packet passes the length and command checks; becomes
    ''' "FFFFFFFF" when the destination field is 01FFFFFFFF.
    ''' </summary>
    Private _AnlagenNr As String = "--------"
    ''' <summary>
    ''' Dotted hex text of the raw packet, set as soon as a packet longer than one byte arrives, so
    ''' it is filled even when validation later cancels.
    ''' </summary>
    Private _BroadcastDotData As String = ""
    Private _BroadcastCPUid As String = ""
    Private _BroadcastDeviceTyp As String = ""
    ''' <summary>
    ''' Replaced by the syncword from the wait call only when parsing reaches the success branch.
    ''' </summary>
    Private _BroadcastSyncword As Integer = &HFFFF
    ''' <summary>
    ''' Base wait in milliseconds; Shown adds 1200 and enforces a 2000 minimum.
    ''' </summary>
    Private _BroadcastWaitTimeout As Integer = 12000
    Private _DeviceTyp As String = ""

    ''' <summary>
    ''' Remaining milliseconds for the progress bar; iWait holds the full span it is scaled against.
    ''' </summary>
    Private iWaitX As Integer
    Private iWait As Integer
    ''' <summary>
    ''' Guards the one-time layout setup in Load and is cleared again on Disposed.
    ''' </summary>
    Private FormLoaded As Boolean

    Public Sub Unload()
        pic.Image = Nothing
        Me.Close()
    End Sub
    '»»» Input (Init) properties
    Public Property Broadcast_WaitTimeout() As Integer
        Get
            Broadcast_WaitTimeout = _BroadcastWaitTimeout
        End Get
        Set(ByVal Value As Integer)
            _BroadcastWaitTimeout = Value
        End Set
    End Property
    Public Property DeviceTyp() As String
        Get
            DeviceTyp = _DeviceTyp
        End Get
        Set(ByVal Value As String)
            _DeviceTyp = Value
        End Set
    End Property
    Public Property Broadcast_Syncword() As Integer
        Get
            Broadcast_Syncword = _BroadcastSyncword
        End Get
        Set(ByVal Value As Integer)
            _BroadcastSyncword = Value
        End Set
    End Property
    Public Property Broadcast_CPUid() As String
        Get
            Broadcast_CPUid = _BroadcastCPUid
        End Get
        Set(ByVal Value As String)
            _BroadcastCPUid = Value
        End Set
    End Property
    Public Property Broadcast_DeviceTyp() As String
        Get
            Broadcast_DeviceTyp = _BroadcastDeviceTyp
        End Get
        Set(ByVal Value As String)
            _BroadcastDeviceTyp = Value
        End Set
    End Property
    '«««
    '»»»  Ausgabe-Property-Wert
    '   AnlagenNr
    '   Broadcastdaten HexASCII
    Public ReadOnly Property AnlagenNr() As String
        Get
            AnlagenNr = _AnlagenNr
        End Get
    End Property
    Public ReadOnly Property BroadcastDotData() As String
        Get
            BroadcastDotData = _BroadcastDotData
        End Get
    End Property
    '«««
    Private Sub cmdEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEsc.Click
        Dim uDummy As UInteger
        ' Aborts the pending receive on the shared communication object; the result code returned
        ' in uDummy is not inspected.
        Call CType(STKCOM_4.stkcom4, STKCom2.STKCom2Dll).CancelReceive(uDummy)
        ' None does not close the form by itself, so the final result is left to the Shown
        ' handler.
        Me.DialogResult = Windows.Forms.DialogResult.None
    End Sub


    Private Sub waitbroadcast4F_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Me.Tag Is Nothing Then Me.Tag = ""
        ' Tag chooses the prompt: WAITRESET and TIMEOUT get fixed texts, and anything else,
        ' including an unset Tag mapped to empty, asks the user to wake the device.
        Select Case CStr(Me.Tag)
            Case "WAITRESET"
                lblInfo.Text = Translation.Translate("txtPleaseWait") & " ..."
            Case "TIMEOUT"
                lblInfo.Text = "Please power device off/on"
            Case Else
                lblInfo.Text = Translation.Translate("txtWakeUpDevice") & "..." & vbCrLf & Translation.Translate("txtBlueLEDflashs")
        End Select
        Call SetForegroundWindow(Me.Handle.ToInt32)
        Call API_DECLARES.DoEvents()
        Call Set_DefaultService("47", "FFFFFFFF")

        ' Example: the default 12000 gives 13200 ms, while a timeout of 500 gives 1700, which is
        ' raised to 2000.
        iWait = _BroadcastWaitTimeout + 1200
        If iWait < 2000 Then iWait = 2000
        iWaitX = iWait
        Timer1.Interval = 100
        Timer1.Start()

        Dim bytDaten As Byte()
        Dim ln As Integer
        Dim dotResp As String
        Dim bPacketDataError As Boolean
        Dim bCRC16Error As Boolean
        Dim bFullBroadcast As Boolean
        Dim uSyncword As Integer
        Dim bBroadcastV3 As Boolean
        Dim ln_soll As Integer
        Dim bytCommand As Byte

        Try
            ' Blocks until a packet, a timeout or a cancel; the flags, syncword and command passed
            ' after the ids are read back below.
            bytDaten = Wait_BroadcastPacket4(iWait, _BroadcastCPUid, _BroadcastDeviceTyp, _
                            bPacketDataError, bCRC16Error, bFullBroadcast, uSyncword, bytCommand)
            Timer1.Enabled = False
            pb1.Value = 0
            If Not bytDaten Is Nothing Then
                ln = bytDaten.Length
                ' A null or single-byte result falls through to the Cancel at done.
                If ln <> 1 Then
                    dotResp = ByteArrayToHexAscii(bytDaten)
                    _BroadcastDotData = ByteArrayToHexAscii(bytDaten, True)
                    Call DisplayDebug("Broadcast received: " & _BroadcastDotData, True)
                    If bPacketDataError Then
                        MsgBox1("Fehlerhafte Broadcastdaten (PacketDataError) empfangen: " & _BroadcastDotData, MsgBoxStyle.Exclamation, "")
                        GoTo done
                    End If
                    ' A 117-byte full packet marks the V3 layout, which carries one extra trailing
                    ' byte.
                    If ln = 117 Then bBroadcastV3 = True : ln = 116
                    If bFullBroadcast = True AndAlso ln = 116 Then
                        ' In the full layout the command is taken from byte 37 (hex chars 75-76)
                        ' of the packet itself.
                        bytCommand = valHexStrB(Mid$(dotResp, 75, 2))
                        Dim sx As String
                        ' Cuts the full packet down to the compact layout: 10+10+24+64+24 hex
                        ' chars = 142 chars = 71 bytes, plus 2 chars (72 bytes) for V3; the
                        ' skipped ranges are dropped.
                        sx = Mid$(dotResp, 1, 20) & Mid$(dotResp, 79, 10)
                        sx = sx & Mid$(dotResp, 89, 24) & Mid$(dotResp, 113, 64)
                        sx = sx & Mid$(dotResp, 177, 24)
                        If bBroadcastV3 Then sx = sx & Mid$(dotResp, 201, 2)
                        ln = sx.Length \ 2
                        dotResp = sx
                    End If

                    ' A 72-byte compact packet is the V3 form, and both forms must then come to
                    ' exactly 71 bytes of base data.
                    If ln = 72 Then bBroadcastV3 = True : ln = 71
                    ln_soll = 71
                    If ln <> ln_soll Then
                        Call MsgBox1("Fehlerhafte Broadcastdaten (LengthError) empfangen: " & _BroadcastDotData, MsgBoxStyle.Exclamation, "")
                        GoTo done
                    End If
                    If bytCommand <> &H61 Then
                        Dim dtxt As String
                        dtxt = "Fehlerhafte Broadcastdaten (CommandError) empfangen: Exp.: 0x61 - Got: 0x#"
                        Call MsgBox1(using1S(dtxt, hex0(bytCommand, 2)), MsgBoxStyle.Exclamation, "")
                        GoTo done
                    End If
                    _AnlagenNr = "FFFFFFFF"
                    ' The four bytes after the first destination byte (hex chars 3-10) become the
                    ' number, unless the destination is 01FFFFFFFF.
                    If Mid$(dotResp, 1, 10) <> "01FFFFFFFF" Then
                        _AnlagenNr = Mid$(dotResp, 3, 8)
                    End If
                    With xBroadcastData
                        If Not domcom.domcom5e Is Nothing Then
                            ' Runs only when domcom5e exists; a False result cancels after
                            ' AnlagenNr is already set but before any xBroadcastData field
                            ' changes.
                            If Not SetDeviceParams(dotResp) Then GoTo done
                        End If
                        ' Offsets are 1-based hex-char positions in the 71-byte compact layout,
                        ' two chars per byte; for example the CPU id is zero-based bytes 15-26
                        ' (chars 31-54).
                        ._00_DEST_TYP_SNR = Mid$(dotResp, 1, 10)
                        ._01_SOURCE_TYP_SNR = Mid$(dotResp, 11, 10)
                        ._02_DEVICE_TYP_SNR = Mid$(dotResp, 21, 10)
                        ._03_CPU_ID = Mid$(dotResp, 31, 24)
                        ._04_KEY_DEV_PUB = Mid$(dotResp, 55, 64)
                        ._05_ROUTING_NO = valHexStrI(Mid$(dotResp, 119, 2))
                        ' Both counters are four bytes wide and decoded by valH8ILoHi.
                        ._06_CNT_SM_DL = valH8ILoHi(Mid$(dotResp, 121, 8))
                        ._07_CNT_SM_UL = valH8ILoHi(Mid$(dotResp, 129, 8))
                        ._08_CRYPTO = valHexStrI(Mid$(dotResp, 137, 2))
                        ._09_SIGNATURE = valHexStrI(Mid$(dotResp, 139, 2))
                        ._10_NONCE = valHexStrI(Mid$(dotResp, 141, 2))
                        _BroadcastSyncword = uSyncword
                        ' Only V3 packets carry the channel, at chars 143-144; older packets
                        ' report 0.
                        If bBroadcastV3 = True Then
                            ._11_RF_CHANNEL = valHexStrI(Mid$(dotResp, 143, 2))
                        Else
                            ._11_RF_CHANNEL = 0
                        End If
                        ._12_SYNCWORD = _BroadcastSyncword
                        ._13_BC_DOT_DATA = _BroadcastDotData
                        ' OK followed by Exit Sub skips the Cancel at done.
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Exit Sub
                    End With ' xBroadcastData
                End If
            End If
        Catch ex As Exception
            ' Any exception is shown and then ends in Cancel.
            MsgBox1(ex.Message, MsgBoxStyle.Exclamation, "")
        End Try
done:
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub waitbroadcast4F_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Settings load on every Load, while the layout reset below runs once per instance until
        ' Disposed.
        Call LoadFormSettings(Me)
        If FormLoaded = False Then
            FormLoaded = True
            Me.Text = Translation.Translate("txtWaitRFBroadcast") & " ..."
            frm1.Text = ""
            lblInfo.Text = ""
            ' The bar starts full and the timer counts it down.
            pb1.Value = 100
            cmdEsc.Top = 30
        End If
    End Sub
    Private Sub waitbroadcast4F_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the window settings on every close, pairing with LoadFormSettings in Load.
        Call SaveFormSettings(Me)
    End Sub

    Private Sub waitbroadcast4F_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        FormLoaded = False
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Static alt As Integer
        Dim neu As Integer
        iWaitX = iWaitX - 100
        ' Percentage of the wait still left; for example, with iWait 13200 the first tick gives
        ' 13100*100\13200 = 99.
        neu = (iWaitX * 100) \ iWait
        If neu <> alt Then
            alt = neu
            ' The bar moves only in steps of 5 within 0-100.
            If alt >= 0 And alt <= 100 AndAlso alt Mod 5 = 0 Then
                pb1.Value = alt
            End If
        End If
        ' The timer stops once the remaining share reaches zero.
        If alt <= 0 Then Me.Timer1.Enabled = False
    End Sub
End Class
