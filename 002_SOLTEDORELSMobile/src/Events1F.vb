' Reads stored event logs from connected devices, saves them through the event database
' connectors, and shows them per device in a device tree and a decoded event list. The read button
' either runs a broadcast-and-command sequence (Read_ELSPro_Events) or, for one dialog outcome, a
' block download per device type. Both paths end by setting EVT_NeedsUpdate and calling
' LoadEventFiles to rebuild the tree from the stored device lists, then offer Show_Evt. Tree and
' menu clicks go through TimerMenuAction, whose Interval carries the action code to DoMenuAction.
' The fields lastDeviceName, EVT_NeedsUpdate, TAB_busy, events1F_busy and decodinginprogress keep
' reloads and repeated clicks from overlapping.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SOLTEDOR.ELS.Mobile.Languages
Imports SOLTEDOR.ELS.Mobile.Connectors
Imports SOLTEDOR.ELS.Mobile.Enums
Imports System.Drawing
Imports System.Windows.Forms

Friend Class Events1F

    ''' <summary>
    ''' Holds the shown device as two hex type digits, a dot and eight hex number digits. The reset
    ''' value does not have that shape, so it never equals a real name, and Show_Evts redraws after
    ''' any reset.
    ''' </summary>
    Dim lastDeviceName As String = "dfgfdgdfgd"
    ''' <summary>
    ''' Type and number of the device last found by the broadcast in Read_ELSPro_Events.
    ''' LoadEventFiles uses them to reselect that device's tree node after a rebuild.
    ''' </summary>
    Dim EVT_CURRENT_DEVICE_NUMBER As Integer
    Dim EVT_CURRENT_DEVICE_TYPE As Byte
    ''' <summary>
    ''' Set while LoadEventFiles runs, so that a call reached again during that run (for example
    ''' through DoEvents) returns at once instead of clearing the tree halfway through.
    ''' </summary>
    Dim TAB_busy As Boolean
    Dim FORM_busy As Boolean
    ''' <summary>
    ''' LoadEventFiles rebuilds the tree only while this is True and clears it when done. Every path
    ''' that changes the stored events must set it before calling LoadEventFiles, or the call does
    ''' nothing.
    ''' </summary>
    Dim EVT_NeedsUpdate As Boolean

    Private FrmMousePtr As Integer

    ''' <summary>
    ''' Last whole percentage drawn by StatusBar. A value of -1 means nothing has been drawn yet, so
    ''' the next value is always drawn.
    ''' </summary>
    Dim last_v As Integer = -1
    ''' <summary>
    ''' Set by the first Shown event and cleared by BtnBack_Click, so the event files are reloaded
    ''' the next time the form is shown.
    ''' </summary>
    Dim FormShown As Boolean
    Dim FormLoaded As Boolean
    ''' <summary>
    ''' True while Show_Evt fills the list. TimerMenuAction_Tick returns without acting while it is
    ''' set, so menu actions wait until decoding ends.
    ''' </summary>
    Private decodinginprogress As Boolean

#Region "MOUSEPOINTER"
    ''' <summary>
    ''' Positions in the tree's image list chosen per device type in LoadEventFiles. Unknown types
    ''' get image index -1 instead.
    ''' </summary>
    Private Enum ICON_IDX
        ICON_ARROW = 0
        ICON_ELSP = 1
        ICON_ACM = 2
        ICON_PRO = 3
        ICON_BAT = 4
        ICON_GUARD = 5
        ICON_PRO_47 = 6
        ICON_GUARD28 = 7
    End Enum

    ''' <summary>
    ''' Accepts only 0, 11 and 13, which give the default, wait and app-starting cursor. Any other
    ''' value raises runtime error 5 before the field's effect reaches any control. The chosen
    ''' cursor is then copied to the controls and followed by Pause(20).
    ''' </summary>
    Private Property MousePointer() As Integer
        Get
            MousePointer = FrmMousePtr
        End Get
        Set(ByVal Value As Integer)
            FrmMousePtr = Value
            Select Case FrmMousePtr
                Case 0
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                Case 11
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Case 13
                    Me.Cursor = System.Windows.Forms.Cursors.AppStarting
                Case Else
                    Err.Raise(5)
            End Select
            Dim c As System.Windows.Forms.Control
            'Alle Controls auf Form mit aktuellem Mousepointer ausstatten
            Try
                ' Only Me.Controls, the form's direct children, is walked. Any exception while
                ' assigning a cursor is swallowed, so the property setter itself never fails at
                ' this step.
                For Each c In Me.Controls
                    c.Cursor = Me.Cursor
                Next
            Catch
            End Try
            Pause(20)
        End Set
    End Property
#End Region 'MOUSEPOINTER

    ''' <summary>
    ''' Clears the device name, the list and the tree, and resets lastDeviceName so a later
    ''' Show_Evts redraws. Setting DialogResult closes the form when it was opened with ShowDialog.
    ''' Clearing FormShown makes the next Shown event reload the event files. EventsF_FormClosing
    ''' also calls this handler.
    ''' </summary>
    Private Sub BtnBack_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles BtnBack.Click
        TXT_DeviceName.Text = ""
        lastDeviceName = "dfgfdgdfgd"
        LvEventList.Items.Clear()
        TvDevices.Nodes.Clear()
        FormShown = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Lets other code mark the tree as stale, so the next LoadEventFiles call rebuilds it instead
    ''' of returning at once.
    ''' </summary>
    Public Sub SET_EVT_NeedsUpdate(ByVal NeedsUpdate As Boolean)
        EVT_NeedsUpdate = NeedsUpdate
    End Sub

#Region "acc. ELS-Events auslesen"
    ''' <summary>
    ''' Finds one device by broadcast, requires it to exist in the device database, and branches on
    ''' the protocol of its type. ELS devices get login, a battery query, a time-zone check and
    ''' write, a date/time command and a block-wise event download with K8. Mifare devices are
    ''' handed whole to MifareProtocol.ReadEvents. Every early failure jumps to
    ''' fertig_read_ELSPro_Events, which clears LoopActive and restores the cursor, so any new exit
    ''' must also go through that label.
    ''' </summary>
    Private Sub Read_ELSPro_Events()
        Dim dpt, dpn As String
        Dim dummy As Integer
        Dim qx1 As Boolean
        Dim return_str As String
        Dim xans As String = "ELS Pro"
        Dim msg As String
        ' Twenty-four "0" characters, passed as a data argument to the broadcast below.
        Dim d2 As String = ELS_CONSTS_FCTS.StringS("0", 24) 'oder "000000000000000000000000"
        Dim cmd As String
        Dim ix As String = ""
        Me.MousePointer = 11

        Call StatusBar(0.0!)
        ' When the broadcast fails, none of the code below runs, and control falls straight to the
        ' cleanup label.
        If Handle_DeviceBroadcast4("", "FFFFFFFF", d2, True) Then
            With xBroadcastData
                ' The broadcast field is hex text. The first two characters are the device type
                ' and the rest is the serial number, converted below by valHexStrB and valHexStrI.
                ' For example, "47" followed by "0000012C" gives type &H47 and number 300.
                dpt = Mid(._02_DEVICE_TYP_SNR, 1, 2)
                dpn = Mid(._02_DEVICE_TYP_SNR, 3)
            End With

            xans = GetTypeNameForDeviceType(dpt)

            EVT_CURRENT_DEVICE_TYPE = valHexStrB(dpt)
            EVT_CURRENT_DEVICE_NUMBER = valHexStrI(dpn)


            ' Without a database entry, only an information message is shown and no command is
            ' sent to the device.
            Dim device As SOLTEDOR.ELS.Mobile.Objects.Device = DeviceDBConnector.Find(EVT_CURRENT_DEVICE_TYPE, EVT_CURRENT_DEVICE_NUMBER)

            If device Is Nothing Then
                msg = Translation.Translate("Device not exist at the database") & vbNewLine
                MsgBox1(msg, MsgBoxStyle.Information, "")
            Else
                ' The protocol comes from the two-character type text. Case Else does nothing, so
                ' an unsupported protocol ends the read silently.
                Dim cp As SOLTEDOR.ELS.Mobile.Enums.CommunicationProtocol = GetProtocolForDeviceType(dpt)

                Select Case cp

                    Case CommunicationProtocol.ELS

                        ' ELSPro_Login sets qx1 when a timeout message should be shown. A failed
                        ' login ends the read whether or not that message appears.
                        If Not ELSPro_Login(dpt, dpn, xans, qx1) Then
                            If qx1 Then
                                TimeoutMessage(dpt, dpn, xans)
                            End If
                            GoTo fertig_read_ELSPro_Events
                        End If

                        'get battery info
                        cmd = "S8°"
                        ' Each command below first sets the address state on domcom.domcom4 and
                        ' then sends. A send failure writes a debug line and ends the read at the
                        ' cleanup label.
                        domcom.domcom4.Set_EpromAddr(0, -1)
                        If Not Send_SoltedorCom(dpt, dpn, xans, cmd, 1, ix) Then
                            DisplayDebug("Command: S8 (GetBatteryData) " & "failed.!", True)
                            GoTo fertig_read_ELSPro_Events
                        End If

                        ' A 10-character reply holds five hex bytes: warning level, percent, a raw
                        ' voltage, and two signed values M1 and M2. Voltage is raw × 4 × 0.004, so
                        ' "C8" (200) gives 3.2. A reply of any other length is kept as ReturnInfo
                        ' but gives warning level 0 and 100 percent.
                        Select Case ix.Length
                            Case 10
                                device.BatteryInfo.WarningLevel = valHexStrB(Mid(ix, 1, 2))
                                device.BatteryInfo.Percent = valHexStrI(Mid(ix, 3, 2))
                                device.BatteryInfo.Voltage = valHexStrI(Mid(ix, 5, 2)) * 4 * 0.004
                                device.BatteryInfo.M1 = valHexStrI(Mid(ix, 7, 2))
                                ' Turns the unsigned byte into a signed value. For example, "F6"
                                ' (246) becomes -(256 - 246) = -10, while 127 and below stay
                                ' unchanged.
                                If device.BatteryInfo.M1 > 127 Then device.BatteryInfo.M1 = -1 * (256 - device.BatteryInfo.M1)
                                device.BatteryInfo.M2 = valHexStrI(Mid(ix, 9, 2))
                                If device.BatteryInfo.M2 > 127 Then device.BatteryInfo.M2 = -1 * (256 - device.BatteryInfo.M2)
                                device.BatteryInfo.ReturnInfo = ix
                            Case Else
                                device.BatteryInfo.WarningLevel = 0
                                device.BatteryInfo.Percent = 100
                                device.BatteryInfo.ReturnInfo = ix
                        End Select

                        DisplayDebug(device.BatteryInfo.ToString(), True)

                        ' Warning levels 1 to 3 map to battery levels 5 to 7. Otherwise the
                        ' percent is banded: 75 or more gives 1, 50 to 74 gives 2, 25 to 49 gives
                        ' 3, and below 25 gives 4. For example, 60 percent with no warning gives
                        ' 2. BtnReadInEventsNow_ClickX uses the same mapping.
                        Dim batLev As Byte
                        Select Case device.BatteryInfo.WarningLevel
                            Case 1
                                batLev = 5
                            Case 2
                                batLev = 6
                            Case 3
                                batLev = 7
                            Case Else
                                If device.BatteryInfo.Percent >= 75 Then
                                    batLev = 1
                                ElseIf device.BatteryInfo.Percent >= 50 Then
                                    batLev = 2
                                ElseIf device.BatteryInfo.Percent >= 25 Then
                                    batLev = 3
                                Else
                                    batLev = 4
                                End If
                        End Select
                        device.Info.BatteryLevel = batLev
                        ' The battery level is saved before the time commands, so it is kept even
                        ' when one of those commands fails and the read ends.
                        DeviceDBConnector.Save(device)

                        'correcting UTCInfo
                        Dim bx As Boolean = False
                        ' Gets the local time-zone block as hex text. bx is assigned again below
                        ' from a comparison, whatever this call leaves in it.
                        return_str = Get_UTC_TimezoneInfo(bx)

                        cmd = "78"
                        domcom.domcom4.Set_EpromAddr(0, -1)
                        If Not Send_SoltedorCom(dpt, dpn, xans, cmd, -1, ix) Then
                            DisplayDebug("Command: 78 (GetTimeZoneInfo) failed.!", True)
                            GoTo fertig_read_ELSPro_Events
                        End If
                        ' bx is True when the first 16 characters of the device's time-zone reply
                        ' equal the local block. It only decides whether the notice below is
                        ' shown, because the local block is written next in either case.
                        bx = (Mid(ix, 1, 16) = Mid(return_str, 1, 16))

                        cmd = "68"
                        ' Writes the local time-zone block at address 32 with command 68, whether
                        ' or not the device's block matched.
                        domcom.domcom4.Set_EpromAddr(32, -1)
                        domcom.domcom4.Set_EpromHexBuf(return_str)
                        If Not Send_SoltedorCom(dpt, dpn, xans, cmd, -1, ix) Then
                            DisplayDebug("Command: 68 (SetTimeZoneInfo) failed.!", True)
                            GoTo fertig_read_ELSPro_Events
                        End If

                        cmd = "D"
                        domcom.domcom4.FTagCount = 2
                        domcom.domcom4.Set_EpromAddr(0, -1)
                        If Not Send_SoltedorCom(dpt, dpn, xans, cmd, -1, ix) Then
                            DisplayDebug("Command: D (SetDateTime) " & "failed.!", True)
                            GoTo fertig_read_ELSPro_Events
                        End If

                        ' The notice appears only when the blocks differed and the local UTC
                        ' offset has a nonzero hour part. xh drops the minutes, so a +5:30 zone
                        ' reports 5 and a +0:30 zone shows no notice at all.
                        If Not bx Then
                            'correcting UTCInfo
                            Dim xutc As System.TimeZone = System.TimeZone.CurrentTimeZone
                            Dim xdst As String = xutc.DaylightName
                            Dim xsp As TimeSpan = xutc.GetUtcOffset(Date.Now)
                            Dim xh As Integer = xsp.Hours

                            If xh <> 0 Then
                                msg = USINGX.using1S(Translation.Translate("txt_Exclamation") & ": " & Translation.Translate("txt_UTCInfo1"), xdst) & vbCrLf & vbCrLf
                                msg = msg & USINGX.using1I(Translation.Translate("txt_UTCInfo2"), xh)
                                MsgBox1(msg, MsgBoxStyle.Information, "")
                            End If
                        End If

                        ' Any open events2F window is unloaded before the download. It is opened
                        ' again afterwards only in debug mode.
                        If events2F_loaded Then events2F.Unload()

                        ' LoopActive stays True for the whole download and is cleared at the
                        ' cleanup label on every exit.
                        LoopActive = True
                        DoEvents()
                        ix = ""
                        ' statbyte's first value is replaced by 0 before the loop, and eps is
                        ' reused only in debug mode to hold a record count.
                        Dim eps As Integer = 2000
                        Dim statbyte As Integer = eps * 14
                        Dim dbIndex As Integer = -1
                        domcom.domcom4.Set_EpromAddr(0, -1)
                        Dim r As Integer
                        statbyte = 0
                        ' Downloads blocks with K8, using statbyte as the block number. A full
                        ' block is 140 characters, ten 14-character records. The loop ends on an
                        ' empty reply, on a block of any other length, or after block 199, so at
                        ' most 200 blocks are read.
                        Do
                            If Send_SoltedorCom(dpt, dpn, xans, "K8", statbyte, ix) Then
                                Call Pause(20)
                            Else
                                msg = Translation.Translate("txt_DialogRetry")
                                If domcom.LastDCReturnCode <> -999 Then
                                    If MsgBox1(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
                                        Continue Do
                                    End If
                                End If
                                DeviceEventDBConnector.SaveProtectorEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, ChrW(0), 0))
                                DisplayDebug("Command: K8 (GetEventBlock) " & "failed.!", True)
                                GoTo fertig_read_ELSPro_Events
                            End If
                            dummy = Len(ix)

                            If dummy = 0 Then
                                Exit Do
                            End If

                            Dim dbBlockNo, dbIndexOnUser As Byte
                            ' Only the first 10 characters of each 14-character record are kept
                            ' and packed back to back into a 100-character buffer. dbBlockNo is
                            ' the packed length. A full 140-character block gives (140 \ 14) × 10
                            ' = 100, and a final 42-character block gives 30.
                            dbBlockNo = CByte((dummy \ 14) * 10 And 255)
                            ' The block number is stored as its low byte; with at most 200 blocks
                            ' it always fits.
                            dbIndexOnUser = CByte(statbyte And 255)
                            Dim strProtectorEvent As String = New String(dllChr(&H0), 100)
                            Dim u As Integer = 1
                            For r = 1 To dummy - 1 Step 14
                                Mid(strProtectorEvent, u, 10) = Mid(ix, r, 10)
                                u += 10
                            Next
                            strProtectorEvent = ELS_CONSTS_FCTS.ByteArrayToUnicodeString(ELS_CONSTS_FCTS.StringToByteArray(strProtectorEvent))
                            DeviceEventDBConnector.SaveProtectorEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(EVT_CURRENT_DEVICE_TYPE, EVT_CURRENT_DEVICE_NUMBER, dbIndexOnUser, strProtectorEvent, dbBlockNo))
                            ' Progress is drawn every 20 blocks from block 20 on. Block 100 shows
                            ' 0.5, and block 200 would reach 1.0.
                            If statbyte > 0 AndAlso statbyte Mod 20 = 0 Then Call StatusBar(statbyte * 0.005!)
                            ' dbIndex grows by the block's character count. Because it starts at
                            ' -1, after the loop it equals the total characters received minus
                            ' one.
                            For u = 1 To dummy
                                dbIndex += 1
                            Next
                            If dummy <> 140 Then Exit Do

                            statbyte += 1
                            If statbyte > 199 Then
                                Exit Do
                            End If
                        Loop
                        Call StatusBar(statbyte * 0.005!)

                        ' Saved after the loop however the loop ended, as it is on a declined
                        ' retry.
                        DeviceEventDBConnector.SaveProtectorEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, ChrW(0), 0))

                        ' dbIndex + 1 is the total number of characters, and dividing by 14 gives
                        ' the record count. For example, two full blocks and one 42-character
                        ' block give 322 \ 14 = 23. That count is passed to events2F through its
                        ' Tag.
                        If DO_DEBUGMODE Then
                            LoopActive = False
                            Application.DoEvents()
                            dbIndex += 1
                            eps = dbIndex \ 14
                            events2F.Tag = CStr(eps)
                            events2F.lv1.Tag = dpt
                            events2F.Show()
                        End If

                        ' The name reset and the EVT_NeedsUpdate flag must come before
                        ' LoadEventFiles. Without the flag it returns at once, and the reset name
                        ' lets Show_Evt results be redrawn.
                        TXT_DeviceName.Text = ""
                        lastDeviceName = "dfgfdgdfgd"
                        LvEventList.Visible = False
                        LvEventList.Items.Clear()
                        EVT_NeedsUpdate = True
                        LoadEventFiles()

                        Call StatusBar(1)
                        LvEventList.Items.Clear()
                        LvEventList.Visible = True

                        '-----------------------------------------------------
                        'Aufruf auf Anzeige vorhandener Events
                        qx1 = (MsgBox1(Translation.Translate("txtShowEventsNow"), MsgBoxStyle.YesNo, "[?]") = MsgBoxResult.Yes)

                        If qx1 Then
                            DoEvents()
                            Show_Evt(EVT_CURRENT_DEVICE_TYPE, EVT_CURRENT_DEVICE_NUMBER)
                        Else
                            DoEvents()
                        End If

                    Case CommunicationProtocol.Mifare
                        ' ReadEvents carries out the whole exchange for Mifare devices, so no
                        ' battery or time commands run here. The same tree rebuild and show-now
                        ' prompt follow as on the ELS path.
                        MifareProtocol.ReadEvents(dpt, dpn, xans, ix)

                        TXT_DeviceName.Text = ""
                        lastDeviceName = "dfgfdgdfgd"
                        LvEventList.Visible = False
                        LvEventList.Items.Clear()
                        EVT_NeedsUpdate = True
                        LoadEventFiles()
                        Call StatusBar(1)
                        LvEventList.Items.Clear()
                        LvEventList.Visible = True

                        '-----------------------------------------------------
                        'Aufruf auf Anzeige vorhandener Events
                        qx1 = (MsgBox1(Translation.Translate("txtShowEventsNow"), MsgBoxStyle.YesNo, "[?]") = MsgBoxResult.Yes)

                        If qx1 Then
                            DoEvents()
                            Show_Evt(EVT_CURRENT_DEVICE_TYPE, EVT_CURRENT_DEVICE_NUMBER)
                        Else
                            DoEvents()
                        End If
                    Case Else

                End Select
            End If
        End If
' Every path out of the method reaches this label, including the database-miss and
' broadcast-failure cases.
fertig_read_ELSPro_Events:
        LoopActive = False
        MousePointer = 0
    End Sub
    ''' <summary>
    ''' True for the whole read started by the button. The button handler and EventsF_FormClosing
    ''' check it so that neither re-enters or closes the form mid-read.
    ''' </summary>
    Private events1F_busy As Boolean
    ''' <summary>
    ''' A second click while busy only beeps. The tree, list and both buttons stay disabled for the
    ''' whole read, because the inner code calls DoEvents, which would otherwise let those controls
    ''' act mid-read. Everything is re-enabled and focus returns to the button afterwards.
    ''' </summary>
    Private Sub BtnReadInEventsNow_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles BtnReadInEventsNow.Click
        If events1F_busy Then
            Beep()
            Return
        End If
        events1F_busy = True
        TvDevices.Enabled = False
        LvEventList.Enabled = False
        BtnBack.Enabled = False
        BtnReadInEventsNow.Enabled = False
        BtnReadInEventsNow_ClickX()
        TvDevices.Enabled = True
        LvEventList.Enabled = True
        BtnBack.Enabled = True
        BtnReadInEventsNow.Enabled = True
        BtnReadInEventsNow.Focus()
        events1F_busy = False
    End Sub
    ''' <summary>
    ''' Demo mode stops here with a message. When the duplicate-device check is False, or the notice
    ''' dialog returns Yes, the work goes to Read_ELSPro_Events; Cancel stops. Only another dialog
    ''' result falls through to the type-specific block download below, which depends on
    ''' prepare_Communication, seek_Device and EVT_CURRENT_DEVICE_TYPE.
    ''' </summary>
    Private Sub BtnReadInEventsNow_ClickX()

        Dim lwo As Short
        Dim rc As Byte
        Dim qx1 As Boolean
        Dim msg As String
        Dim success As Boolean
        Dim currentDevice As SOLTEDOR.ELS.Mobile.Objects.Device
        Dim batLev_ As Byte
        Dim bat1, bat2, bat3, batsen As Byte

        ' LG_GR selects the German or the English text.
        If DEMO_MODE Then
            If LG_GR Then
                msg = "ELSmobile im DEMO-Modus ohne gültige Lizenznummer.!"
            Else
                msg = "ELSmobile in DEMO-Mode without valid license number.!"
            End If
            MsgBox1(msg, MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If IfDeviceExistMultipleTimes() Then
            Dim formNoticeDeviceMultipleTimes As frm_DeviceDataSend = New frm_DeviceDataSend
            formNoticeDeviceMultipleTimes.SetActionMessage("txt_ReadELSProEvents")
            Dim result As DialogResult = formNoticeDeviceMultipleTimes.ShowDialog
            If result = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            ElseIf result = Windows.Forms.DialogResult.Yes Then

                Read_ELSPro_Events()
                Exit Sub
            End If
        Else

            Read_ELSPro_Events()
            Exit Sub

        End If

        Call StatusBar(0.0!)
        Me.MousePointer = 11

        ' If the port cannot be prepared, only the cursor is restored; nothing is read or saved.
        If Not prepare_Communication(ActisysComPort) Then
            Me.MousePointer = 0
            Exit Sub
        End If

        Call seek_Device(EVT_CURRENT_DEVICE_TYPE, EVT_CURRENT_DEVICE_NUMBER, True)

        Select Case EVT_CURRENT_DEVICE_TYPE

            ' For these four types, blocks 0 to 374 are fetched with ELS_P_PDAgetEvents. rc 1
            ' aborts with the bad-connection message. Any other rc is saved together with the
            ' first 80 characters of the buffer. rc 0 marks the last block.
            Case CType(&H15, Byte), _
                 CType(&H32, Byte), _
                 CType(&H34, Byte), _
                 CType(&H36, Byte)
                lwo = 0
                Do
                    ' The buffer is created anew for each block, so nothing from the previous
                    ' block remains when the call writes into it.
                    Dim strProtectorEvent As String = New String(dllChr(&H0), 100)
                    rc = ELS_P_PDAgetEvents(lwo, strProtectorEvent)
                    If rc = 1 Then       ' !,371 bad transfer
                        MsgBox1(Translation.Translate("txtBadConnection"), MsgBoxStyle.Critical, "")
                        cleanup_Communication()
                        DeviceEventDBConnector.SaveEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, 0, 0))
                        Me.MousePointer = 0
                        Exit Sub
                    Else
                        DeviceEventDBConnector.SaveEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(EVT_CURRENT_DEVICE_TYPE, EVT_CURRENT_DEVICE_NUMBER, lwo, Mid(strProtectorEvent, 1, 80), rc))
                    End If
                    If rc = 0 Then       ' no more events
                        DeviceEventDBConnector.SaveEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, 0, 0))
                        Exit Do
                    End If
                    If CShort(lwo Mod 20) = 0 Then
                        ' 0.00267 is close to 1/374, so block 360, the last block that draws
                        ' progress, shows about 0.96.
                        Call StatusBar(lwo * 0.00267!) '.. / 374
                    End If
                    lwo += 1
                Loop Until lwo > 374
                ' When rc 0 ends the loop, the all-zero record is saved inside the loop and again
                ' here. When the loop hits the block limit, it is saved only here.
                DeviceEventDBConnector.SaveEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, 0, 0))
                cleanup_Communication()
                Me.MousePointer = 0
                success = True

            Case CType(&H21, Byte), _
                 CType(&H22, Byte)

                'now update battery information
                currentDevice = DeviceDBConnector.Find(EVT_CURRENT_DEVICE_TYPE, EVT_CURRENT_DEVICE_NUMBER)
                ' The battery is queried only for devices in the database. If PROTECTOR_getBattery
                ' returns 0 or less, batLev_ keeps its initial 0, and that 0 is still saved.
                If currentDevice IsNot Nothing Then
                    If PROTECTOR_getBattery(bat1, bat2, bat3, batsen, 0) > 0 Then
                    Select Case bat1
                        Case 1
                            batLev_ = 5
                        Case 2
                            batLev_ = 6
                        Case 3
                            batLev_ = 7
                        Case Else
                            If bat2 >= 75 Then
                                batLev_ = 1
                            ElseIf bat2 >= 50 Then
                                batLev_ = 2
                            ElseIf bat2 >= 25 Then
                                batLev_ = 3
                            Else
                                batLev_ = 4
                            End If
                    End Select
                    End If
                    currentDevice.Info.BatteryLevel = batLev_
                    DeviceDBConnector.Save(currentDevice)
                End If

                ' Blocks 0 to 199 are fetched with PROTECTOR_getEventsBlockwise, with lwo passed
                ' as a byte. Each block is saved with the full 100-character buffer and rc. rc 1
                ' aborts; rc 0 is saved and then ends the loop.
                lwo = 0
                Do
                    Dim strProtectorEvent As String = New String(dllChr(&H0), 100)
                    rc = PROTECTOR_getEventsBlockwise(strProtectorEvent, CByte(lwo))
                    If rc = 1 Then       ' error in event
                        MsgBox1(Translation.Translate("txtBadConnection"), MsgBoxStyle.Critical, "")
                        cleanup_Communication()
                        DeviceEventDBConnector.SaveProtectorEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, 0, 0))
                        Me.MousePointer = 0
                        Exit Sub
                    Else
                        DeviceEventDBConnector.SaveProtectorEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(EVT_CURRENT_DEVICE_TYPE, EVT_CURRENT_DEVICE_NUMBER, lwo, Mid(strProtectorEvent, 1, 100), rc))
                    End If
                    If rc = 0 Then       'no more events
                        Exit Do
                    End If
                    If (lwo Mod 20) = 0 Then
                        Call StatusBar(lwo * 0.005!)
                    End If
                    lwo += 1S
                Loop Until lwo > 199S
                ' Disconnect is attempted up to three times, stopping at the first call that
                ' returns 1.
                If PROTECTOR_disconnect() <> 1 Then
                    If PROTECTOR_disconnect() <> 1 Then
                        PROTECTOR_disconnect()
                    End If
                End If
                DeviceEventDBConnector.SaveProtectorEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, 0, 0))
                cleanup_Communication()
                Me.MousePointer = 0
                success = True

            ' These types run the same battery update and 200-block download as the two types
            ' above.
            Case CType(&H26, Byte), _
                 CType(&H28, Byte), _
                 CType(&H29, Byte), _
                 CType(&H2D, Byte), _
                 CType(&H2E, Byte), _
                 CType(&H2F, Byte), _
                 CType(&H40, Byte), _
                 CType(&H41, Byte), _
                 CType(&H47, Byte), _
                 CType(&H48, Byte), _
                 CType(&H49, Byte), _
                 CType(&H4B, Byte), _
                 CType(&H4D, Byte), _
                 CType(&H4F, Byte)

                'now update battery information
                currentDevice = DeviceDBConnector.Find(EVT_CURRENT_DEVICE_TYPE, EVT_CURRENT_DEVICE_NUMBER)
                If currentDevice IsNot Nothing Then
                    If PROTECTOR_getBattery(bat1, bat2, bat3, batsen, 0) > 0 Then
                        Select Case bat1
                            Case 1
                                batLev_ = 5
                            Case 2
                                batLev_ = 6
                            Case 3
                                batLev_ = 7
                            Case Else
                                If bat2 >= 75 Then
                                    batLev_ = 1
                                ElseIf bat2 >= 50 Then
                                    batLev_ = 2
                                ElseIf bat2 >= 25 Then
                                    batLev_ = 3
                                Else
                                    batLev_ = 4
                                End If
                        End Select
                    End If

                    currentDevice.Info.BatteryLevel = batLev_
                    DeviceDBConnector.Save(currentDevice)
                End If
                lwo = 0
                Do
                    Dim strProtectorEvent As String = New String(dllChr(&H0), 100)
                    rc = PROTECTOR_getEventsBlockwise(strProtectorEvent, CByte(lwo))
                    If rc = 1 Then       ' error in event
                        MsgBox1(Translation.Translate("txtBadConnection"), MsgBoxStyle.Critical, "")
                        cleanup_Communication()
                        DeviceEventDBConnector.SaveProtectorEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, 0, 0))
                        Me.MousePointer = 0
                        Exit Sub
                    Else
                        DeviceEventDBConnector.SaveProtectorEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(EVT_CURRENT_DEVICE_TYPE, EVT_CURRENT_DEVICE_NUMBER, lwo, Mid(strProtectorEvent, 1, 100), rc))
                    End If
                    If rc = 0 Then       'no more events
                        Exit Do
                    End If
                    If (lwo Mod 20) = 0 Then
                        Call StatusBar(lwo * 0.005!)
                    End If
                    lwo += 1S
                Loop Until lwo > 199S
                If PROTECTOR_disconnect() <> 1 Then
                    If PROTECTOR_disconnect() <> 1 Then
                        PROTECTOR_disconnect()
                    End If
                End If
                DeviceEventDBConnector.SaveProtectorEvent(New SOLTEDOR.ELS.Mobile.Objects.DeviceEvents(0, 0, 0, 0, 0))
                cleanup_Communication()
                Me.MousePointer = 0
                success = True

            ' Any other type reads nothing: the port is released and a no-response message is
            ' shown. The tree is not rebuilt and no show-now question is asked.
            Case Else
                cleanup_Communication()
                Me.MousePointer = 0
                MsgBox1(Translation.Translate("obgNoResponse"), MsgBoxStyle.Exclamation, "")
                DoEvents()
                Exit Sub
        End Select

        '-----------------------------------------------------
        'Aufruf auf Anzeige vorhandener Events
        '-----------------------------------------------------

        TXT_DeviceName.Text = ""
        ' Only the three download branches reach this point, and each sets success. The flag must
        ' be set before LoadEventFiles, or the tree is not rebuilt.
        lastDeviceName = "dfgfdgdfgd"
        LvEventList.Visible = False
        LvEventList.Items.Clear()
        EVT_NeedsUpdate = True
        LoadEventFiles()
        Call StatusBar(1)
        LvEventList.Items.Clear()
        LvEventList.Visible = True
        '-----------------------------------------------------
        'Aufruf auf Anzeige vorhandener Events
        If success Then
            qx1 = (MsgBox1(Translation.Translate("txtShowEventsNow"), MsgBoxStyle.YesNo, "[?]") = MsgBoxResult.Yes)
            If qx1 Then
                DoEvents()
                Show_Evt(EVT_CURRENT_DEVICE_TYPE, EVT_CURRENT_DEVICE_NUMBER)
            Else
                DoEvents()
            End If
        Else
            DoEvents()
        End If
    End Sub
#End Region 'acc. ELS-Events auslesen

    ''' <summary>
    ''' Acts only on the first Shown after FormShown was cleared. StatusBar(1) followed by
    ''' StatusBar(0) leaves the bar and label at 0%. LoadEventFiles then relies on EVT_NeedsUpdate
    ''' having been set in LoadForm.
    ''' </summary>
    Private Sub EventsF_Shown(ByVal Sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If FormShown Then
            Return
        End If
        FormShown = True
        Call StatusBar(1.0!)
        Call StatusBar(0.0!)
        LoadEventFiles()
    End Sub
    ''' <summary>
    ''' The first call on an instance translates captions, builds the context menus and list
    ''' columns, and sets EVT_NeedsUpdate. Later calls only reapply saved window and column
    ''' settings, because InitPopupMenu adds new items each time it runs.
    ''' </summary>
    Public Sub LoadForm()
        LoadFormSettings(Me)
        If FormLoaded Then
            LoadListViewSettings(Me, LvEventList)
            Exit Sub
        End If
        FormLoaded = True

        DoEvents()
        Me.Text = Format2(AppTitle, Translation.Translate("txtEvents"))

        LAB_Title.Text = Translation.Translate("txtEvents")
        BtnBack.Text = Translation.Translate("Back")
        BtnReadInEventsNow.Text = Translation.Translate("txtReaInEvt")

        'Initialisieren der PopupMenuItems
        InitPopupMenu()
        '
        LblStatus.Text = ""
        Call StatusBar(0.0!)
        EVT_NeedsUpdate = True
        With LvEventList
            .Clear()
            .Columns.Clear()
            ' Column order is index, date, reader, transponder, event text, extra info. Show_Evt
            ' adds sub-items in exactly this order, and Export_Events treats column 3 specially.
            ' The widths set below replace the 60 given here, and LoadListViewSettings runs after
            ' them, so saved widths win.
            .Columns.Add(Translation.Translate("txtIndex"), 60, HorizontalAlignment.Left)
            .Columns.Add(Translation.Translate("txtDate"), 60, HorizontalAlignment.Left)
            .Columns.Add(Translation.Translate("txtReader"), 60, HorizontalAlignment.Left)
            .Columns.Add(Translation.Translate("txtTransponder"), 60, HorizontalAlignment.Left)
            .Columns.Add(Translation.Translate("txtEventDescription"), 60, HorizontalAlignment.Left)
            .Columns.Add(Translation.Translate("txtAdditionalInformation"), 60, HorizontalAlignment.Left)

            Me.LvEventList.Columns(0).Width = 48
            Me.LvEventList.Columns(1).Width = 140
            Me.LvEventList.Columns(2).Width = 25
            Me.LvEventList.Columns(3).Width = 96
            Me.LvEventList.Columns(4).Width = 190
            Me.LvEventList.Columns(5).Width = 60

            .FullRowSelect = True
            .HideSelection = False
        End With
        LoadListViewSettings(Me, LvEventList)

        LvEventList.HeaderStyle = Windows.Forms.ColumnHeaderStyle.Nonclickable
    End Sub
    Private Sub EventsF_Load(ByVal Sender As Object, ByVal e As EventArgs) Handles Me.Load
        LoadForm()
    End Sub

    ''' <summary>
    ''' Closing is refused with a beep while a read is running. Otherwise window and column settings
    ''' are saved, and if the form was shown, BtnBack_Click clears the lists and FormShown.
    ''' </summary>
    Private Sub EventsF_FormClosing( _
    ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles Me.FormClosing
        If events1F_busy Then
            Beep()
            e.Cancel = True
            Exit Sub
        Else
            SaveFormSettings(Me)
            SaveListViewSettings(Me, LvEventList)
            If FormShown Then BtnBack_Click(BtnBack, New System.EventArgs())
        End If
    End Sub

    Private Sub EventsF_Disposed( _
    ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Me.Disposed
        ' Resets FormLoaded, so LoadForm would run its full setup again for this instance.
        FormLoaded = False
    End Sub

    ''' <summary>
    ''' Names each non-separator item "CMSI" plus a two-digit count that skips separators. "Delete"
    ''' is therefore CMSI02 even though it is the third item. The ItemClicked handlers read the
    ''' number from character 5 of these names, so adding or reordering items changes which action
    ''' runs.
    ''' </summary>
    Sub InitPopupMenu()
        '-----------------------------

        With CmsDevices
            .Items.Add(Translation.Translate("txtShowEvts"))
            .Items.Add(New ToolStripSeparator)
            .Items.Add(Translation.Translate("subDelete"))
            Dim i, n As Int32
            n = 0   'Zaehler innerhalb einer Ziffer
            For i = 0 To .Items.Count - 1
                If Not TypeOf .Items(i) Is ToolStripSeparator Then
                    n += 1   'Zaehler innerhalb einer Ziffer
                    .Items(i).Name = "CMSI" & str0(n, 2, False)
                End If
            Next
        End With

        '---------------------------------PopupEventMenu

        With cmsEvents
            .Items.Add(Translation.Translate("txtExportEvents"))
            ' The single export item becomes CMSI01, which CmsEvents_ItemClicked turns into action
            ' 101.
            Dim i, n As Int32
            For i = 0 To .Items.Count - 1
                If Not TypeOf .Items(i) Is ToolStripSeparator Then
                    n += 1   'Zaehler innerhalb einer Ziffer
                    .Items(i).Name = "CMSI" & str0(n, 2, False)
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Takes a fraction from 0 to 1 and shows it rounded to a whole percent; Math.Round rounds
    ''' halves to even, so 0.125 shows 12%. Exactly 0 resets last_v, so 0% is always drawn. Values
    ''' above the bar's Maximum and repeats of the last drawn percent return early, which saves
    ''' redraws in the loops. The closing DoEvents lets the form repaint, but it also lets queued
    ''' clicks run.
    ''' </summary>
    Public Sub StatusBar(ByRef pcnt As Single)
        'in: Zahl von 0 bis 1
        ',wobei 1 für 100%-Balkenfüllung steht
        Dim v As Int32
        Dim s As String
        v = CInt(Math.Round(100 * pcnt, 0))
        s = CStr(v) & "%"
        If pcnt = 0 Then last_v = -1
        If v > PbStatus.Maximum Then Return
        If v = last_v Then Return
        last_v = v
        LblStatus.Text = s
        PbStatus.Value = v
        PbStatus.Refresh()
        DoEvents()
    End Sub

    ''' <summary>
    ''' Decodes the stored events of one device into LvEventList, choosing one of three decoders by
    ''' device type; types outside those groups add no rows. The heading name comes from xname, else
    ''' the device description, else "TT.NNNNNNNN". Each stored block holds lb records, and
    ''' ELS_P_decodeEvent splits each into code, info, date/time and a transponder high byte and low
    ''' word. One row is built per record in the column order set in LoadForm.
    ''' </summary>
    Sub Show_Evt(ByVal devType As Byte, ByVal devNum As Integer, Optional ByVal xname As String = "")
        Dim i, n, lwo As Integer
        Dim item As System.Windows.Forms.ListViewItem
        Dim year, month, day, hour, minute, second As Integer
        Dim lb As Byte
        Dim lwo2 As Integer
        Dim dev_type_str As String
        Dim tr_surname, tr_num, tr_strng As String
        Dim lwhi As Byte
        Dim transponder As Objects.Transponder
        Dim mhi As Integer
        Dim ix2 As Byte
        Dim xm As String
        Dim evt_code, evtInfo, day1, month1, year1, hour1, minute1, second1, num_transp_hi As Byte
        Dim num_transp_lo As Integer
        Dim dpt As CommunicationProtocol

        decodinginprogress = True
        ' Set before decoding, so Show_Evts skips a second decode of the same device.
        lastDeviceName = hex0(devType, 2) & "." & hex0(devNum, 8)

        BtnReadInEventsNow.Visible = False
        LvEventList.Items.Clear()
        DoEvents()
        LvEventList.Visible = True
        ' The placeholder row is added before BeginUpdate and stays first while real rows are
        ' appended after it. RemoveAt(0) at the end deletes it, so nothing else may insert rows at
        ' the top in between.
        LvEventList.Items.Add("decoding...")

        Me.MousePointer = 11
        Pause(20)
        LvEventList.BeginUpdate()
        If xname = "" Then
            Dim d As Objects.Device = DeviceDBConnector.Find(devType, devNum)
            If d IsNot Nothing Then
                xname = RTrim(Mid(d.Description, 1, 40))
            Else
                xname = hex0(devType, 2) & "." & hex0(devNum, 8)
            End If
        End If

        TXT_DeviceName.Text = Translation.Translate("txtEvents") & ": " & xname

        Dim xdt As String
        Select Case devType

            Case CInt(&H15), _
                CInt(&H32), _
                CInt(&H34), _
                CInt(&H36)

                Call EventCodesELS.Preload_EventCodesTranslationStings(21)

                ' Requests blocks 0 to 500 and stops at the first block with no records. Progress
                ' divides by 374, so later blocks give values above 1, which StatusBar ignores
                ' once they exceed the bar's Maximum.
                For lwo = 0 To 500
                    Dim ELS_Pro_event As String = New String(DLL_DECLARES.dllChr(&H0), 100)
                    lb = DLL_DECLARES.ELS_getEvents(devType, devNum, lwo, ELS_Pro_event)
                    If lb < 1 Then
                        Exit For
                    End If
                    For n = 0 To lb - 1            ' Eintragszähler
                        ' Record n occupies characters n × 10 + 1 to n × 10 + 10, so the third
                        ' record (n = 2) starts at character 21.
                        tr_strng = Mid(ELS_Pro_event, (n * 10) + 1, 10)
                        xm = ""
                        '###################################################
                        ' decode to:
                        Call ELS_P_decodeEvent(tr_strng, evt_code, evtInfo, day1, month1, year1, hour1, minute1, second1, num_transp_hi, num_transp_lo)
                        'Index
                        lwo2 += 1
                        ' lwo2 numbers rows across all blocks. It starts at 0 in each call and is
                        ' not reset between blocks.
                        item = New System.Windows.Forms.ListViewItem(str0(lwo2, 4, False))
                        item.SubItems.Add(str0(day1, 2, False) & "." & str0(month1, 2, False) & "." & "20" & str0(year1, 2, False) & "   " & str0(hour1, 2, False) & ":" & str0(minute1, 2, False) & ":" & str0(second1, 2, False))
                        ' For event &HD4, the high byte and low word form ten hex digits, and the
                        ' first four each give one module's state: "0" none, "1" M, "3" S. Any
                        ' other digit adds nothing for that module. For example, high &H10 with
                        ' low &H30000000 gives "1030000000": module 1 M, 2 none, 3 S, 4 none.
                        If evt_code = &HD4 Then 'system24(mod1page2Byte4)
                            tr_num = hex0(num_transp_hi, 2) & hex0(num_transp_lo, 8)
                            tr_strng = ""
                            For i = 1 To 4
                                Select Case Mid(tr_num, i, 1)
                                    Case "0"
                                        tr_strng &= Translation.Translate("txtModule") & " [" & CStr(i) & "]: " & Translation.Translate("txtModuleNone") & "; "
                                    Case "1"
                                        tr_strng &= Translation.Translate("txtModule") & " [" & CStr(i) & "]: " & Translation.Translate("txtModuleM") & "; "
                                    Case "3"
                                        tr_strng &= Translation.Translate("txtModule") & " [" & CStr(i) & "]: " & Translation.Translate("txtModuleS") & "; "
                                End Select
                            Next i
                            xm = tr_strng
                            item.SubItems.Add("")
                            item.SubItems.Add("")
                        Else
                            ' Autor, Transponder, ...
                            If num_transp_hi < 255 Then
                                Select Case devType
                                    Case CInt(&H32), _
                                        CInt(&H34), _
                                        CInt(&H36)
                                        ' The top two bits of the high byte give the reader
                                        ' column, and the low six bits plus the low word identify
                                        ' the transponder. For example, 133 gives reader 2 and
                                        ' high byte 5.
                                        lwhi = num_transp_hi \ 64
                                        num_transp_hi = num_transp_hi And 63
                                        transponder = TransponderDBConnector.Find(num_transp_hi, num_transp_lo)

                                        item.SubItems.Add(CStr(lwhi))
                                        If transponder IsNot Nothing Then
                                            ' Surname and first name are each cut to 20 characters
                                            ' and trimmed. The comma is added only when a first
                                            ' name exists. When no transponder is found,
                                            ' "HH.LLLLLLLL" is shown instead.
                                            tr_surname = RTrim(Mid(transponder.Surname, 1, 20))
                                            tr_num = RTrim(Mid(transponder.FirstName, 1, 20))
                                            If tr_num = vbNullString Then
                                                xdt = tr_surname
                                            Else
                                                xdt = tr_surname & ", " & tr_num
                                            End If
                                            item.SubItems.Add(xdt)
                                        Else
                                            item.SubItems.Add(hex0(num_transp_hi, 2) & "." & hex0(num_transp_lo, 8))
                                        End If
                                    Case Else
                                        '
                                        item.SubItems.Add("")
                                        transponder = TransponderDBConnector.Find(num_transp_hi, num_transp_lo)
                                        If transponder IsNot Nothing Then
                                            tr_surname = RTrim(Mid(transponder.Surname, 1, 20))
                                            tr_num = RTrim(Mid(transponder.FirstName, 1, 20))
                                            If tr_num = vbNullString Then
                                                xdt = tr_surname
                                            Else
                                                xdt = tr_surname & ", " & tr_num
                                            End If
                                            item.SubItems.Add(xdt)
                                        Else
                                            item.SubItems.Add(hex0(num_transp_hi, 2) & "." & hex0(num_transp_lo, 8))
                                        End If
                                End Select
                            Else
                                'num_transp zeigt auf andere Kommando-Info o.Ä.
                                item.SubItems.Add("")
                                item.SubItems.Add("")
                            End If
                        End If 'evtype=&HD4

                        ' The event text comes from the protocol of the type. An ELS code is
                        ' looked up directly, while Mifare needs the rebuilt 15-byte event buffer
                        ' described here.
                        dpt = GetProtocolForDeviceType(devType)
                        Select Case dpt

                            Case CommunicationProtocol.ELS
                                dev_type_str = EventCodesELS.GetEventText(evt_code)
                            Case CommunicationProtocol.Mifare
                                ' This is a 15-byte buffer: the event code at 0, evtInfo at 1, the
                                ' high byte at 7, and seven UID bytes at 8 to 14. The UID array
                                ' must hold at least seven bytes.
                                Dim data_evt As Byte() = New Byte(14) {}
                                data_evt(0) = evt_code
                                data_evt(1) = evtInfo
                                data_evt(7) = num_transp_hi
                                Dim dataUID As Byte() = Converter.GetELSMobileTransponderUIDAsByteArray(num_transp_lo)
                                For i = 8 To 14
                                    data_evt(i) = dataUID(i - 8)
                                Next

                                dev_type_str = EventCodesMifare.GetEventText(data_evt, hex0(devType, 2))
                            Case CommunicationProtocol.None
                                dev_type_str = "Unknown device type"
                        End Select

                        item.SubItems.Add(dev_type_str)
                        If xm <> "" Then
                            item.SubItems.Add(xm)
                        Else
                            item.SubItems.Add("")
                        End If
                        LvEventList.Items.Add(item)
                    Next n
                    ' Progress is drawn every tenth block.
                    If lwo Mod 10 = 0 Then Call StatusBar(lwo / 374!) '.. / 374
                Next lwo

            Case CInt(&H21), _
                CInt(&H22)

                Call EventCodesELS.Preload_EventCodesTranslationStings(21)

                ' Requests blocks 0 to 200 and stops at the first block with no records.
                For lwo = 0 To 200
                    Dim ELS_Pro_event As String = New String(DLL_DECLARES.dllChr(&H0), 100)
                    lb = DLL_DECLARES.ELS_getProtectorEvents(devType, devNum, lwo, ELS_Pro_event)
                    If lb < 1 Then
                        Exit For
                    End If
                    For n = 0 To lb - 1            ' Eintragszähler
                        tr_strng = Mid(ELS_Pro_event, (n * 10) + 1, 10)
                        xm = ""
                        '###################################################
                        ' decode to:
                        Call ELS_P_decodeEvent(tr_strng, evt_code, evtInfo, day1, month1, year1, hour1, minute1, second1, num_transp_hi, num_transp_lo)
                        'Index
                        lwo2 += 1
                        item = New System.Windows.Forms.ListViewItem(str0(lwo2, 4, False))
                        item.SubItems.Add(str0(day1, 2, False) & "." & str0(month1, 2, False) & "." & "20" & str0(year1, 2, False) & "   " & str0(hour1, 2, False) & ":" & str0(minute1, 2, False) & ":" & str0(second1, 2, False))

                        ' Some codes fill only the extra-info column. 100 shows the high byte and
                        ' low word as hex. 198 maps the low byte 0, 1 and 2 to "<++>", "<+>" and
                        ' "<->", and any other value to "<-->". 231 to 234 leave both columns
                        ' empty. 236 shows the database mode, where 1 is indexed, 2 intelligent
                        ' and anything else conventional.
                        Select Case evt_code
                            Case 100 ', "Leser-firmware-update"
                                item.SubItems.Add("")
                                item.SubItems.Add("")
                                xm = hex0(num_transp_hi, 2) & "." & hex0(num_transp_lo, 8)
                            Case 198 ', "new buttonstate after a complete power down"
                                item.SubItems.Add("")
                                item.SubItems.Add("")
                                ix2 = (num_transp_lo And 255)
                                Select Case ix2
                                    Case 0
                                        xm = "<++>"
                                    Case 1
                                        xm = "<+>"
                                    Case 2
                                        xm = "<->"
                                    Case Else
                                        xm = "<-->"
                                End Select
                            Case 231, _
                                 232, _
                                 233, _
                                 234 ', battery messages
                                item.SubItems.Add("")
                                item.SubItems.Add("")

                            Case 236 ', modulmodus protector
                                item.SubItems.Add("")
                                item.SubItems.Add("")
                                Select Case num_transp_lo
                                    Case 1
                                        xm = Translation.Translate("txt_DBMODE") & ": " & Translation.Translate("txt_DBIndexed")
                                    Case 2
                                        xm = Translation.Translate("txt_DBMODE") & ": " & Translation.Translate("txt_DBIntelligent")
                                    Case Else
                                        xm = Translation.Translate("txt_DBMODE") & ": " & Translation.Translate("txt_DBConv")
                                End Select
                            Case Else
                                ' Autor, Transponder, ...
                                If num_transp_hi < 255 Then
                                    ' For these two types, the reader column stays empty even
                                    ' though the reader bits are split off. Only the low six bits
                                    ' of the high byte are used for the lookup.
                                    lwhi = num_transp_hi \ 64
                                    num_transp_hi = num_transp_hi And 63
                                    transponder = TransponderDBConnector.Find(num_transp_hi, num_transp_lo)

                                    item.SubItems.Add("")
                                    If transponder IsNot Nothing Then 'gefunden in Personenliste
                                        tr_surname = RTrim(Mid(transponder.Surname, 1, 20))
                                        tr_num = RTrim(Mid(transponder.FirstName, 1, 20))
                                        If tr_num = vbNullString Then
                                            xdt = tr_surname
                                        Else
                                            xdt = tr_surname & ", " & tr_num
                                        End If
                                        item.SubItems.Add(xdt)
                                    Else
                                        item.SubItems.Add(hex0(num_transp_hi, 2) & "." & hex0(num_transp_lo, 8))
                                    End If
                                Else
                                    'num_transp zeigt auf andere Kommando-Info o.Ä.
                                    item.SubItems.Add("")
                                    item.SubItems.Add("")
                                End If
                        End Select

                        dpt = GetProtocolForDeviceType(devType)
                        Select Case dpt

                            Case CommunicationProtocol.ELS
                                dev_type_str = EventCodesELS.GetEventText(evt_code)
                            Case CommunicationProtocol.Mifare
                                Dim data_evt As Byte() = New Byte(14) {}
                                data_evt(0) = evt_code
                                data_evt(1) = evtInfo
                                data_evt(7) = num_transp_hi
                                Dim dataUID As Byte() = Converter.GetELSMobileTransponderUIDAsByteArray(num_transp_lo)
                                For i = 8 To 14
                                    data_evt(i) = dataUID(i - 8)
                                Next

                                dev_type_str = EventCodesMifare.GetEventText(data_evt, hex0(devType, 2))
                            Case CommunicationProtocol.None
                                dev_type_str = "Unknown device type"
                        End Select

                        item.SubItems.Add(dev_type_str)
                        If xm <> "" Then
                            item.SubItems.Add(xm)
                        Else
                            item.SubItems.Add("")
                        End If
                        LvEventList.Items.Add(item)
                    Next n
                    ' Progress is drawn every second block as a fraction of 200.
                    If lwo Mod 2 = 0 Then Call StatusBar(lwo / 200!) '.. / 200
                Next lwo

            Case CInt(&H26), _
                CInt(&H28), _
                CInt(&H29), _
                CInt(&H2D), _
                CInt(&H2E), _
                CInt(&H2F), _
                CInt(&H40), _
                CInt(&H41), _
                CInt(&H47), _
                CInt(&H48), _
                CInt(&H49), _
                CInt(&H4B), _
                CInt(&H4D), _
                CInt(&H4F)

                Call EventCodesELS.Preload_EventCodesTranslationStings(21)

                ' Characters per record. It becomes 11 for Mifare types before the first record is
                ' decoded.
                Dim cl As Integer = 10 'bytes/datensatz
                Dim le As Integer = 200
                ' Sets the last block index. Types &H26, &H28, &H29, &H2D, &H2E, &H2F and &H48
                ' reach le = 223, so blocks 0 to 223 are read. The other types of this group jump
                ' past that line and read blocks 0 to 200.
                Select Case devType
                    Case CType(&H26, Byte)
                    Case CType(&H27, Byte)
                        GoTo nextlin
                    Case CType(&H28, Byte)
                    Case CType(&H29, Byte)
                    Case CType(&H2A, Byte)
                        GoTo nextlin
                    Case CType(&H2B, Byte)
                        GoTo nextlin
                    Case CType(&H2C, Byte)
                        GoTo nextlin
                    Case CType(&H2D, Byte)
                    Case CType(&H2E, Byte)
                    Case CType(&H2F, Byte)
                    Case Else
                        If devType <> &H48 Then
                            GoTo nextlin
                        End If
                End Select
                le = 223
nextlin:
                For lwo = 0 To le

                    Dim ELS_Pro_event As String = New String(dllChr(&H0), 100)
                    lb = ELS_getProtectorEvents(devType, devNum, lwo, ELS_Pro_event)

                    'prepare data transfer for different devicetypes:
                    If GetProtocolForDeviceType(devType) = CommunicationProtocol.Mifare Then
                        cl = 11 'bytes/datensatz
                    End If

                    If lb < 1 Then Exit For
                    For n = 0 To lb - 1            ' Eintragszähler
                        tr_strng = Mid(ELS_Pro_event, (n * cl) + 1, cl)
                        xm = ""
                        '###################################################
                        ' decode to:
                        Call ELS_P_decodeEvent(tr_strng, evt_code, evtInfo, day1, month1, year1, hour1, minute1, second1, num_transp_hi, num_transp_lo)
                        '----------------------------------------
                        'read out this data
                        year = year1 + 2000
                        month = month1
                        day = day1
                        hour = hour1
                        minute = minute1
                        second = second1
                        'new handling with transponder index timezone
                        '---
                        Dim cpd As Date
                        ' For &H47, the stored time is built as a Date with unspecified kind.
                        ' ToLocalTime treats such a Date as UTC and converts it. An invalid field
                        ' combination throws, and the catch keeps the raw values.
                        If (devType = &H47) Then
                            Try
                                cpd = New Date(year, month, day, hour, minute, second)
                                cpd = cpd.ToLocalTime
                                year = cpd.Year
                                month = cpd.Month
                                day = cpd.Day
                                hour = cpd.Hour
                                minute = cpd.Minute
                                second = cpd.Second
                            Catch ex As Exception

                            End Try
                        End If

                        lwo2 += 1

                        item = New System.Windows.Forms.ListViewItem(str0(lwo2, 4, False))
                        item.SubItems.Add(str0(day, 2, False) & "." & str0(month, 2, False) & "." & str0(year, 4, False) & "   " & str0(hour, 2, False) & ":" & str0(minute, 2, False) & ":" & str0(second, 2, False))

                        Select Case evt_code
                            Case 100 ', "Leser-firmware-update"
                                item.SubItems.Add("")
                                item.SubItems.Add("")
                                xm = hex0(num_transp_hi, 2) & "." & hex0(num_transp_lo, 8)

                            Case 198 ', "new buttonstate after a complete power down"
                                item.SubItems.Add("")
                                item.SubItems.Add("")
                                ix2 = (num_transp_lo And 255)
                                Select Case ix2
                                    Case 0
                                        xm = "<++>"
                                    Case 1
                                        xm = "<+>"
                                    Case 2
                                        xm = "<->"
                                    Case Else
                                        xm = "<-->"
                                End Select

                            Case 231, _
                                 232, _
                                 233, _
                                 234 ', battery messages
                                item.SubItems.Add("")
                                item.SubItems.Add("")

                            Case 236 ', modulmodus protector
                                item.SubItems.Add("")
                                item.SubItems.Add("")
                                Select Case num_transp_lo
                                    Case 1
                                        xm = Translation.Translate("txt_DBMODE") & ": " & Translation.Translate("txt_DBIndexed")
                                    Case 2
                                        xm = Translation.Translate("txt_DBMODE") & ": " & Translation.Translate("txt_DBIntelligent")
                                    Case Else
                                        xm = Translation.Translate("txt_DBMODE") & ": " & Translation.Translate("txt_DBConv")
                                End Select

                            Case Else
                                ' Autor, Transponder, ...
                                If num_transp_hi < 255 Then
                                    ' &H47 keeps all eight bits of the high byte for the lookup
                                    ' and has no reader bits.
                                    If (devType = &H47) Then
                                        'protector with timzone in eeprom
                                        lwhi = 0
                                    Else
                                        lwhi = num_transp_hi \ 64
                                        num_transp_hi = num_transp_hi And 63
                                    End If
                                    transponder = TransponderDBConnector.Find(num_transp_hi, num_transp_lo)

                                    ' For &H26, &H2E and &H2F, reader values 1 to 3 are shown as
                                    ' that digit, and any other value as "0".
                                    If devType = &H26 Or _
                                       devType = &H2E Or _
                                       devType = &H2F Then
                                        Select Case lwhi
                                            Case 1
                                                item.SubItems.Add(String.Format(Translation.Translate("{0}"), "1"))
                                            Case 2
                                                item.SubItems.Add(String.Format(Translation.Translate("{0}"), "2"))
                                            Case 3
                                                item.SubItems.Add(String.Format(Translation.Translate("{0}"), "3"))
                                            Case Else
                                                item.SubItems.Add(String.Format(Translation.Translate("{0}"), "0"))
                                        End Select

                                        If transponder IsNot Nothing Then 'gefunden in Personenliste
                                            tr_surname = RTrim(Mid(transponder.Surname, 1, 20))
                                            tr_num = RTrim(Mid(transponder.FirstName, 1, 20))
                                            If tr_num = vbNullString Then
                                                xdt = tr_surname
                                            Else
                                                xdt = tr_surname & ", " & tr_num
                                            End If
                                            item.SubItems.Add(xdt)
                                        Else
                                            item.SubItems.Add(hex0(num_transp_hi, 2) & "." & hex0(num_transp_lo, 8))
                                        End If

                                    ElseIf devType = &H4D Or devType = &H4F Then
                                        ' For &H4D and &H4F, reader value 1 shows "B" and anything
                                        ' else shows "A", giving the side of the device.
                                        If lwhi = 1 Then
                                            tr_num = "B"
                                        Else
                                            tr_num = "A"
                                        End If

                                        item.SubItems.Add(tr_num)
                                        If transponder IsNot Nothing Then 'gefunden in Personenliste
                                            tr_surname = RTrim(Mid(transponder.Surname, 1, 20))
                                            tr_num = RTrim(Mid(transponder.FirstName, 1, 20))
                                            If tr_num = vbNullString Then
                                                xdt = tr_surname
                                            Else
                                                xdt = tr_surname & ", " & tr_num
                                            End If
                                            item.SubItems.Add(xdt)
                                        Else
                                            item.SubItems.Add(hex0(num_transp_hi, 2) & "." & hex0(num_transp_lo, 8))
                                        End If
                                    Else
                                        item.SubItems.Add("")
                                        If transponder IsNot Nothing Then 'gefunden in Personenliste
                                            tr_surname = RTrim(Mid(transponder.Surname, 1, 20))
                                            tr_num = RTrim(Mid(transponder.FirstName, 1, 20))
                                            If tr_num = vbNullString Then
                                                xdt = tr_surname
                                            Else
                                                xdt = tr_surname & ", " & tr_num
                                            End If
                                            item.SubItems.Add(xdt)
                                        ElseIf num_transp_hi = 0 AndAlso num_transp_lo = 0 Then
                                            ' Here a transponder of high 0 and low 0 that is not
                                            ' in the database shows an empty cell instead of
                                            ' "00.00000000".
                                            item.SubItems.Add("")
                                        Else
                                            item.SubItems.Add(hex0(num_transp_hi, 2) & "." & hex0(num_transp_lo, 8))
                                        End If
                                    End If
                                Else
                                    'num_transp zeigt auf andere Kommando-Info o.Ä.
                                    item.SubItems.Add("")
                                    item.SubItems.Add("")
                                End If
                        End Select

                        dpt = GetProtocolForDeviceType(devType)
                        Select Case dpt

                            Case CommunicationProtocol.ELS

                                dev_type_str = EventCodesELS.GetEventText(evt_code)
                            Case CommunicationProtocol.Mifare
                                Dim data_evt As Byte() = New Byte(14) {}
                                data_evt(0) = evt_code
                                data_evt(1) = evtInfo
                                data_evt(7) = num_transp_hi
                                Dim dataUID As Byte() = Converter.GetELSMobileTransponderUIDAsByteArray(num_transp_lo)
                                For i = 8 To 14
                                    data_evt(i) = dataUID(i - 8)
                                Next

                                dev_type_str = EventCodesMifare.GetEventText(data_evt, hex0(devType, 2))
                            Case CommunicationProtocol.None
                                dev_type_str = "Unknown device type"
                        End Select

                        'temporary adjustments to language...
                        If devType = &H47 Then
                            ' These code-specific texts apply only to &H47 and replace the
                            ' translated event text.
                            Select Case evt_code
                                Case 134
                                    dev_type_str = Format2(dev_type_str, "<" & Translation.Translate("txt_4EyesPrinciple") & ">: 1. " & Translation.Translate("txtTransponder"))
                                Case 207
                                    Dim xdial As String = "FW-Update"
                                    Dim xdial1 As String = "FW-Update Rev.-Info"
                                    Dim xdialpls As String = "(+)"
                                    Dim xdialmin As String = "(--)"

                                    Dim xdtx As String
                                    xdtx = hex0(num_transp_lo, 8)

                                    'Wandlung des Long in 4 Bytes:
                                    Dim zix As Integer
                                    ' The low word's eight hex digits are split into four bytes,
                                    ' the most significant first. For example, &H0A0B0C0D gives
                                    ' dtb = 0A, 0B, 0C, 0D.
                                    Dim dtb(3) As Byte
                                    zix = 0
                                    For mhi = 1 To 7 Step 2
                                        dtb(zix) = (valHexStrB(Mid(xdtx, mhi, 2)))
                                        zix += 1
                                    Next
                                    ' The revision number uses byte 1 as the high byte and byte 0
                                    ' as the low byte. With the bytes above, that gives &H0B × 256
                                    ' + &H0A = 2826.
                                    Dim lngwo As Integer = dtb(1) * 256 + dtb(0)
                                    Select Case num_transp_hi
                                        ' High byte 1 keeps the text from the lookup. 5 and 6 show
                                        ' revision info with plus or minus, 7 and 8 an error with
                                        ' battery warning, and 9 and 10 an update with plus or
                                        ' minus. Any other value shows a generic error.
                                        Case 1
                                        Case 5
                                            dev_type_str = xdial1 & xdialpls & ": r" & lngwo
                                        Case 6
                                            dev_type_str = xdial1 & xdialmin & ": r" & lngwo
                                        Case 7, 8
                                            dev_type_str = Translation.Translate("txt_Error") & ": " & Format2(xdial, Translation.Translate("txtBatteryWarning"))
                                        Case 9
                                            dev_type_str = xdial & xdialpls & ": r" & lngwo
                                        Case 10
                                            dev_type_str = xdial & xdialmin & ": r" & lngwo
                                        Case &H30
                                            ' For high byte &H30, the number uses byte 0 as the
                                            ' high byte and byte 3 as the low byte. With the bytes
                                            ' above, that gives &H0A × 256 + &H0D = 2573.
                                            lngwo = dtb(0) * 256 + dtb(3)
                                            dev_type_str = xdial & xdialpls & ": r" & lngwo
                                        Case Else
                                            dev_type_str = Translation.Translate("txt_Error") & ": " & xdial & " - <!>"
                                    End Select

                                Case 220
                                    ' With high byte 1, any low word other than all zeros or all F
                                    ' digits is reported as a battery-change card.
                                    If num_transp_hi = 1 Then
                                        Dim xdtx As String = hex0(num_transp_lo, 8)
                                        If xdtx <> "00000000" AndAlso xdtx <> "FFFFFFFF" Then
                                            If LG_GR Then
                                                dev_type_str = "Batterie-Wechsel-Karte gezeigt"
                                            Else
                                                dev_type_str = "Batterie change card shown"
                                            End If
                                        End If
                                    End If

                                Case Else
                            End Select
                        End If

                        item.SubItems.Add(dev_type_str)
                        If xm <> "" Then
                            item.SubItems.Add(xm)
                        Else
                            item.SubItems.Add("")
                        End If

                        LvEventList.Items.Add(item)
                    Next n
                    If lwo Mod 2 = 0 Then Call StatusBar(lwo / 200!) '.. / 200
                Next lwo

        End Select
        Call StatusBar(1.0!)
        BtnReadInEventsNow.Visible = True

        ' Removes the placeholder row added at the start. The last real row, if any, is then
        ' scrolled into view and focused.
        LvEventList.Items.RemoveAt(0)
        lwo = LvEventList.Items.Count
        If lwo > 0 Then
            lwo -= 1
            LvEventList.Items(lwo).EnsureVisible()
            LvEventList.Items(lwo).Focused = True
        End If

        LvEventList.EndUpdate()

        Me.MousePointer = 0
        ' Clearing this lets a pending TimerMenuAction tick carry out its action.
        decodinginprogress = False

        xSetFocus(LvEventList)
    End Sub

    ''' <summary>
    ''' Index is list number × 10 + entry number, as built by LoadEventFiles. For example, 23 gives
    ''' list 2 and entry 4 (counted from 1). The entry's 5-byte record gives the type and serial
    ''' number. After a yes/no confirmation, that device's stored events are deleted, and the tree
    ''' is rebuilt.
    ''' </summary>
    Private Sub Del_Evts(ByVal Index As Integer)
        Dim prgNr As Byte
        Dim seNr As Integer
        Dim sLIST As String
        Dim sTYP As String
        Dim sSNR As String
        Dim dyh, dyx As Integer
        Dim sTEXT, stmk As String

        'Indexberechnung:
        'Typ= Index \ 10
        'Gerät= Index \ 10 + 1
        prgNr = CByte(Index \ 10)
        seNr = Index Mod 10 + 1

        sLIST = New [String](dllChr(&H0), 50)
        dyh = DLL_DECLARES.ELS_getEventsDeviceList(prgNr, sLIST)
        ' ELS_getEventsDeviceList returns the number of entries in the list. An entry beyond that
        ' count does nothing.
        If dyh < seNr Then     'not enough key entries in file
            Exit Sub
        End If
        ' Each entry is 5 bytes: the type, then four serial bytes with the most significant first.
        ' Entry 4 starts at byte 4 × 5 - 4 = 16.
        dyh = seNr * 5 - 4
        sTYP = hex0(DLL_DECLARES.dllMID(sLIST, dyh), 2)
        sSNR = hex0(DLL_DECLARES.dllMID(sLIST, dyh + 1), 2) & hex0(DLL_DECLARES.dllMID(sLIST, dyh + 2), 2) & hex0(DLL_DECLARES.dllMID(sLIST, dyh + 3), 2) & hex0(DLL_DECLARES.dllMID(sLIST, dyh + 4), 2)
        ' Needs a selected tree node; DoMenuAction checks this before calling, but
        ' DeviceTree_KeyDown reaches it through DoMenuAction as well.
        sTEXT = TvDevices.SelectedNode.Text

        dyh = DLL_DECLARES.HStr2Byte(sTYP)
        dyx = DLL_DECLARES.HStr2Int(sSNR)
        stmk = Format2(hex0(dyh, 2) & "." & hex0(dyx, 8), sTEXT) & vbCrLf & Translation.Translate("txtDeleteEvt")
        If MsgBox1(stmk, MsgBoxStyle.YesNo, "[?]") = MsgBoxResult.No Then Exit Sub

        DLL_DECLARES.ELS_delEvents(dyh, dyx)
        ' The flag must be set before LoadEventFiles, or the deleted device would stay in the
        ' tree.
        EVT_NeedsUpdate = True
        TXT_DeviceName.Text = ""
        lastDeviceName = "dfgfdgdfgd"
        LoadEventFiles()

    End Sub


    ' -----------------------------------PopUpMenuItems
    Private Sub CmsDevices_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles CmsDevices.ItemClicked
        ' Item names are "CMSI" plus a number, so the text from character 5 is 1 or 2. Adding 1
        ' keeps the timer interval above zero, and TimerMenuAction_Tick subtracts it again before
        ' calling DoMenuAction.
        Dim iv As Integer = valI(Mid(e.ClickedItem.Name, 5))
        TimerMenuAction.Interval = iv + 1
        TimerMenuAction.Enabled = True
    End Sub
    Private Sub CmsEvents_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmsEvents.ItemClicked
        Dim iv As Integer = valI(Mid(e.ClickedItem.Name, 5))
        ' Event-list actions are offset by 100, so the export item arrives at DoMenuAction as 101.
        TimerMenuAction.Interval = 100 + iv + 1
        TimerMenuAction.Enabled = True
    End Sub

    ''' <summary>
    ''' Values above 100 are event-list actions, and only action 1, export, exists; it needs at
    ''' least one row. Smaller values act on the selected tree node, which must be a child (device)
    ''' node: 1 shows its events and 2 deletes them.
    ''' </summary>
    Private Sub DoMenuAction(ByVal intMenuResult As Integer)
        If intMenuResult > 100 Then
            intMenuResult -= 100 'Context-menu:Events
            If LvEventList.Items.Count < 1 Then Return
            Select Case intMenuResult
                Case 1  'Events abspeichern
                    Export_Events()
            End Select
            Exit Sub
        End If
        If TvDevices Is Nothing OrElse TvDevices.SelectedNode Is Nothing OrElse TvDevices.SelectedNode.Parent Is Nothing Then Return
        ' The child node key is "IDX_" plus list number * 10 + entry number from LoadEventFiles, so
        ' the text from position 5 is that number. Example: "IDX_023" gives 23.
        Dim dummy As Integer = valI(Mid(TvDevices.SelectedNode.Name, 5))
        Select Case intMenuResult
            Case 1
                Show_Evts(dummy)
            Case 2
                Del_Evts(dummy)
        End Select
    End Sub

    '----------------#Public Features: Events anderer Geräte anzeigen
    Private Sub Show_Evts(ByVal Index As Integer)
        ' Decodes the tree index in the same way as Del_Evts. It calls Show_Evt only when the
        ' resulting "TT.SSSSSSSS" differs from lastDeviceName, so clicking the shown device again
        ' does not decode it twice.
        Dim prgNr As Byte
        Dim seNr As Integer
        Dim sLIST As String
        Dim sTYP As String
        Dim sSNR As String
        Dim dyh, dyx As Integer
        Dim stmp As String

        'Indexberechnung:
        'Typ= Index \ 10
        'Gerät= Index \ 10 + 1
        prgNr = CByte(Index \ 10 And 255)
        seNr = Index Mod 10 + 1

        sLIST = New [String](dllChr(&H0), 50)
        dyh = DLL_DECLARES.ELS_getEventsDeviceList(prgNr, sLIST)
        If dyh < seNr Then     'not enough key entries in file
            Exit Sub
        End If
        dyh = 5 * seNr - 4
        sTYP = hex0(DLL_DECLARES.dllMID(sLIST, dyh), 2)
        sSNR = hex0(DLL_DECLARES.dllMID(sLIST, dyh + 1), 2) & hex0(DLL_DECLARES.dllMID(sLIST, dyh + 2), 2) & hex0(DLL_DECLARES.dllMID(sLIST, dyh + 3), 2) & hex0(DLL_DECLARES.dllMID(sLIST, dyh + 4), 2)
        stmp = sTYP & "." & sSNR

        If stmp <> lastDeviceName Then

            lastDeviceName = stmp
            dyh = DLL_DECLARES.HStr2Byte(sTYP)
            dyx = DLL_DECLARES.HStr2Int(sSNR)
            stmp = TvDevices.SelectedNode.Text
            Show_Evt(dyh, dyx, stmp)
        End If
    End Sub

    Friend Sub LoadEventFiles()
        LoadEventFiles(0, 0)
    End Sub
    ''' <summary>
    ''' Rebuilds the device tree from up to 20 stored device lists and stops at the first empty one.
    ''' Each top node groups one type under key "TYP_hh". Each child is keyed "IDX_" plus list × 10
    ''' + entry and tagged "TT.SSSSSSSS". Afterwards the node of EVT_CURRENT_DEVICE_TYPE, or
    ''' otherwise of the devType/devNum arguments, is selected. It does nothing unless
    ''' EVT_NeedsUpdate is set, and it clears that flag.
    ''' </summary>
    Friend Sub LoadEventFiles(ByVal devType As Byte, ByVal devNum As Integer)

        If Not EVT_NeedsUpdate OrElse TAB_busy Then Return
        TAB_busy = True

        Dim retc As Byte

        Dim evt_name_str As String
        Dim ix_str As String
        Dim idx_str As String
        Dim n, nsets As Integer
        Dim dev_type_str, dev_type_str1, tx As String
        Dim lwa As Byte
        Dim xoffs As Integer


        Me.MousePointer = 11
        TXT_DeviceName.Text = ""
        lastDeviceName = "dfgfdgdfgd"
        LvEventList.Items.Clear()
        TvDevices.Nodes.Clear()

        Dim imageIndex As Integer
        ' Inhalt [lgt] in Liste eintragen

        For retc = 0 To 19
            ' The 50-character buffer holds at most ten 5-byte entries, so n stays below 10, and
            ' the list × 10 + n key can be split again with \ 10 and Mod 10.
            evt_name_str = New [String](dllChr(&H0), 50)
            lwa = DLL_DECLARES.ELS_getEventsDeviceList(retc, evt_name_str)
            If lwa = 0 Then
                Exit For
            End If
            ' nsets is taken from lwa before lwa is reused below for the type byte, so that reuse
            ' does not change the loop bound.
            nsets = CInt(lwa) - 1

            For n = 0 To nsets
                ' Entry n starts at byte 5n + 1, so the third entry (n = 2) starts at byte 11.
                xoffs = 5 * n + 1
                dev_type_str = hex0(DLL_DECLARES.dllMID(evt_name_str, xoffs), 2)
                dev_type_str1 = hex0(DLL_DECLARES.dllMID(evt_name_str, xoffs + 1), 2) & hex0(DLL_DECLARES.dllMID(evt_name_str, xoffs + 2), 2) & hex0(DLL_DECLARES.dllMID(evt_name_str, xoffs + 3), 2) & hex0(DLL_DECLARES.dllMID(evt_name_str, xoffs + 4), 2)
                lwa = DLL_DECLARES.HStr2Byte(dev_type_str)

                Select Case lwa
                    Case &H15
                        imageIndex = CInt(ICON_IDX.ICON_ELSP)
                        tx = "ELS-P"
                    Case &H21
                        imageIndex = CInt(ICON_IDX.ICON_GUARD)
                        tx = Translation.Translate("txt_Guardian")
                    Case &H22
                        imageIndex = CInt(ICON_IDX.ICON_GUARD)
                        tx = Translation.Translate("txt_Guardian_online") & " - " & Translation.Translate("txt_Radio_RF")

                    Case &H32, _
                        &H34, _
                        &H36
                        imageIndex = CInt(ICON_IDX.ICON_ACM)
                        tx = "AccessManager"
                    Case &H40
                        imageIndex = CInt(ICON_IDX.ICON_PRO)
                        tx = Translation.Translate("txt_Prot_Basic")
                    Case &H41
                        imageIndex = CInt(ICON_IDX.ICON_PRO)
                        tx = Translation.Translate("txt_Prot_BPlus")
                    Case &H47 'ELSPro
                        imageIndex = CInt(ICON_IDX.ICON_PRO_47)
                        tx = "ELS Pro"
                    Case &H49
                        imageIndex = CInt(ICON_IDX.ICON_PRO)
                        tx = Translation.Translate("txt_Protector")
                    Case &H4B
                        imageIndex = CInt(ICON_IDX.ICON_PRO)
                        tx = Translation.Translate("txt_Prot_online") & " - " & Translation.Translate("txt_Radio_RF")
                    Case &H4D
                        imageIndex = CInt(ICON_IDX.ICON_PRO)
                        tx = Translation.Translate("txt_Prot_BS") & " - " & Translation.Translate("txt_BothSided")
                    Case &H4F
                        imageIndex = CInt(ICON_IDX.ICON_PRO)
                        tx = Translation.Translate("txt_Prot_BS_online") & " - " & Translation.Translate("txt_BothSided_RF")
                    Case &H48
                        imageIndex = CInt(ICON_IDX.ICON_PRO_47)
                        tx = "ELS Pro 48"

                    Case &H26
                        imageIndex = CInt(ICON_IDX.ICON_ACM)
                        tx = Translation.Translate("AccessManager")
                    Case &H2D
                        imageIndex = CInt(ICON_IDX.ICON_ACM)
                        tx = Translation.Translate("AccessManager RFNM")
                    Case &H2E
                        imageIndex = CInt(ICON_IDX.ICON_ACM)
                        tx = "AccessManager T"
                    Case &H2F
                        imageIndex = CInt(ICON_IDX.ICON_ACM)
                        tx = "AccessManager ITT"

                    Case &H28
                        imageIndex = CInt(ICON_IDX.ICON_GUARD28)
                        tx = "ELS Guard 28"
                    Case &H29
                        imageIndex = CInt(ICON_IDX.ICON_GUARD28)
                        tx = "ELS LoQ 29"
                    ' Unknown types still get a top node, labeled with the quoted hex type and no
                    ' image.
                    Case Else
                        imageIndex = -1
                        tx = "<Unknown device type: " & ELS_CONSTS_FCTS.AddChr34(dev_type_str) & ">"
                End Select

                Dim dev_ As SOLTEDOR.ELS.Mobile.Objects.Device
                ' The database entry, if any, supplies the child node's text. Otherwise the node
                ' shows "TT.SSSSSSSS".
                dev_ = DeviceDBConnector.Find(lwa, HStr2Int(dev_type_str1))

                ix_str = "TYP_" & dev_type_str
                ' The key holds list number * 10 + entry number within that list. Show_Evts and
                ' Del_Evts decode it with \ 10 and Mod 10.
                idx_str = "IDX_" & str0(retc * 10 + n, 3, False)

                ' A type node is created only once. Further devices of the same type are added as
                ' children under it.
                If Not TvDevices.Nodes.ContainsKey(ix_str) Then
                    TvDevices.Nodes.Add(ix_str, dev_type_str & " - " & tx, imageIndex)
                    TvDevices.Nodes(ix_str).SelectedImageIndex = TvDevices.Nodes(ix_str).ImageIndex
                End If
                If dev_ IsNot Nothing Then
                    TvDevices.Nodes.Find(ix_str, False)(0).Nodes.Add(idx_str, RTrim(Mid(dev_.Description, 1, 40)), imageIndex)  'indexbenennung!
                Else
                    TvDevices.Nodes.Find(ix_str, False)(0).Nodes.Add(idx_str, dev_type_str & "." & dev_type_str1, imageIndex)  'Tag!
                End If
                ' The Tag has the same "TT.SSSSSSSS" form as the reselection key built below,
                ' which is how the current device's node is found again.
                TvDevices.Nodes(ix_str).Nodes(idx_str).Tag = (dev_type_str & "." & dev_type_str1)
            Next
        Next retc
        Dim lbCD As Byte = 0
        If EVT_CURRENT_DEVICE_TYPE > 0 Then
            lbCD = EVT_CURRENT_DEVICE_TYPE
        ElseIf devType > 0 Then
            lbCD = devType
        End If
        If lbCD > 0 Then
            ix_str = "TYP_" & hex0(lbCD, 2)

            Dim evtTy As Windows.Forms.TreeNode()
            evtTy = TvDevices.Nodes.Find(ix_str, False)
            ' The type node is searched by key without descending into children, so at most one
            ' node matches.
            If evtTy.Length = 1 Then 'gefunden!
                Dim dev_num_lpt As String
                If EVT_CURRENT_DEVICE_TYPE > 0 Then
                    dev_num_lpt = hex0(EVT_CURRENT_DEVICE_TYPE, 2) & "." & hex0(EVT_CURRENT_DEVICE_NUMBER, 8)
                ElseIf devType > 0 Then
                    dev_num_lpt = hex0(devType, 2) & "." & hex0(devNum, 8)
                Else
                    dev_num_lpt = "00.00000000"
                End If

                For n = 0 To evtTy(0).Nodes.Count - 1
                    dev_type_str1 = CStr(evtTy(0).Nodes(n).Tag)
                    If dev_type_str1 = dev_num_lpt Then
                        evtTy(0).Nodes(n).EnsureVisible()
                        TvDevices.SelectedNode = evtTy(0).Nodes(n)

                        'nachfolgend - nur mit einer DoEvents-Anweisung
                        'korrekt angezeigter Node:
                        DoEvents()
                        Exit For
                    End If
                Next
            End If
        End If
        Me.MousePointer = 0

        EVT_NeedsUpdate = False
        TAB_busy = False
    End Sub

    '   'FÜRS EXPORTIEREN
    Private Function GetFileToSave() As String
        Dim ts As String
        DIA_ExportSave.Title = "Save As"
        DIA_ExportSave.DefaultExt = "csv"
        DIA_ExportSave.InitialDirectory = WorkingDir
        DIA_ExportSave.FileName = ""

        If LG_GR Then
            DIA_ExportSave.Filter = "CSV Dateien (*.csv)|*.csv|Alle Dateien (*.*)|*.*"
        Else
            DIA_ExportSave.Filter = "CSV files (*.csv)|*.csv|All Files (*.*)|*.*"
        End If
        'Dieser FilterIndex bestimmt die Auswahl in der Filterliste
        DIA_ExportSave.FilterIndex = 0
        DIA_ExportSave.OverwritePrompt = True
        Call DIA_ExportSave.ShowDialog
        ts = DIA_ExportSave.FileName
        GetFileToSave = ts
    End Function
    ''' <summary>
    ''' Writes the heading, a device line and a blank line, then the column headers and every row.
    ''' Each value is trimmed, wrapped in double quotes and separated by semicolons. The target file
    ''' is overwritten. An exception shows the file name and error text instead of writing further.
    ''' </summary>
    Private Sub Export_Events()
        Dim i, n, j, row As Integer
        Dim stg, fls As String
        fls = GetFileToSave()
        If fls = vbNullString Then Return
        Me.MousePointer = 11
        Try
            i = FreeFile()
            FileOpen(i, fls, OpenMode.Output)
            PrintLine(i, TXT_DeviceName.Text)
            Dim dev As String
            dev = Translation.Translate("txtDevice") & ": " & lastDeviceName
            PrintLine(i, dev)
            PrintLine(i, "")
            With LvEventList
                n = .Columns.Count 'Spalten
                ' j is still 0 here, so this reads the first column header before the loop adds
                ' the rest.
                stg = Chr(34) & Trim(.Columns(j).Text) & Chr(34)
                For j = 1 To n - 1
                    stg = stg & ";" & Chr(34) & Trim(.Columns(j).Text) & Chr(34)
                Next j
                PrintLine(i, stg)
                For row = 0 To .Items.Count - 1 'Zeilen
                    stg = Chr(34) & Trim(.Items(row).Text) & Chr(34)
                    For j = 1 To n - 1 'Spalten

                        ' Column 3 is the transponder column set up in LoadForm. Its values are
                        ' written with a leading apostrophe inside the quotes, while every other
                        ' column is written plain.
                        If j <> 3 Then
                            stg = stg & ";" & Chr(34) & Trim(.Items(row).SubItems(j).Text) & Chr(34)
                        Else
                            'MMDDJJJJ: kein mm-tt-jjjj wg. 11-12 und 12-11 !!!
                            stg = stg & ";" & Chr(34) & "'" & Trim(.Items(row).SubItems(j).Text) & Chr(34)
                        End If
                    Next j
                    PrintLine(i, stg)
                Next row
            End With

            FileClose(i)

        Catch ex As Exception
            MsgBox1(Translation.Translate("txtExportError") & vbCrLf & vbCrLf & fls & vbNewLine & Translation.Translate("txt_Error") & ": " & Err.Number & " - " & ex.Message, MsgBoxStyle.Critical, "")
        End Try

        Me.MousePointer = 0
    End Sub


    ' -----------------------------------TreeView
    Private Sub TimerMenuAction_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMenuAction.Tick
        ' While Show_Evt is decoding, the tick returns and the timer stays enabled, so the action
        ' runs on a later tick. The interval minus one is the action code set by the click
        ' handlers.
        If decodinginprogress Then Return
        TimerMenuAction.Enabled = False
        DoMenuAction(TimerMenuAction.Interval - 1)
    End Sub
    Private Sub DeviceTree_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TvDevices.NodeMouseClick
        ' Interval 2 gives action 1, so a node click shows that device's events from a later timer
        ' tick instead of during the click.
        TimerMenuAction.Interval = 2
        TimerMenuAction.Enabled = True
    End Sub
    Private Sub DeviceTree_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TvDevices.KeyDown
        ' The Delete key calls DoMenuAction directly, without the timer, so it does not wait for
        ' decoding to finish.
        If e.KeyCode = Keys.Delete Then
            DoMenuAction(2)
        End If
    End Sub
    Private Sub DeviceTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TvDevices.AfterSelect
    End Sub

End Class
