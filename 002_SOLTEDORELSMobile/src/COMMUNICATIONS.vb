' Opens and closes the infrared port through the soltedorComDll calls and searches for a device
' over it. prepare_Communication2 opens the port, seek_Device probes for devices, and
' cleanup_Communication closes the port again. seek_Device drives the shared statusF window and
' checks its stop request in every round. It reports the device type and number it finds through
' its ByRef arguments.
Option Strict On
Option Explicit On


Module COMMUNICATIONS

    ''' <summary>
    ''' Shorthand that shows error messages and allows 5 connection retries.
    ''' </summary>
    Public Function prepare_Communication(ByVal Comport As Byte) As Boolean
        Return prepare_Communication2(Comport, True, 5)
    End Function

    Public Function prepare_Communication2(ByVal Comport As Byte, ByVal showmsg As Boolean, Optional ByVal RetryCount As Integer = 5) As Boolean
        Dim Retval As Boolean = False
        PDA_log("PRE: IR communications initiated [0119]")
        ' In demo mode no port is opened, and Exit Function returns the default False.
        If DEMO_MODE Then
            PDA_log("PRE: [!]PDA has no valid serial [0120]")
            If showmsg Then
                MsgBox1(Translation.Translate("obgNoSerial"), MsgBoxStyle.Critical, "")
            End If
            Exit Function
        End If
        ScreenMousePointer = MousePtr.Hourglass
        ' The port is closed before it is opened, so calling this on a port that is already open
        ' reopens it.
        soltedorComDll_closeIr()
        soltedorComDll_openIr(Comport)
        soltedorComDll_setMAXCONNECTIONRETRIES(RetryCount)
        ScreenMousePointer = MousePtr.Default
        ' A zero from isIrPortOpen means the open failed, and Exit Function then returns False.
        If soltedorComDll_isIrPortOpen() = 0 Then
            PDA_log("PRE: [!]Infrared port not open! [0121]")
            If showmsg Then
                MsgBox1(Translation.Translate("txtIrPortNotOpen"), MsgBoxStyle.Critical, "")
            End If
            Exit Function
        End If
        Retval = True
        Return (Retval)
    End Function

    Public Sub cleanup_Communication()
        PDA_log("PRE: IR communications terminated [0122]")
        soltedorComDll_closeIr()
    End Sub

    ''' <summary>
    ''' Tries up to MAX_RETRIES (5) rounds. Each round first asks ELS_P_PDAgetDeviceNum for an ELS-P
    ''' or AccessManager. Only if that fails and bSearchProt is set does it try PROTECTOR_Connect
    ''' and then PROTECTOR_getDeviceNum. It returns True on the first hit, with devType and DevNum
    ''' filled in.
    ''' </summary>
    Public Function seek_Device(ByRef devType As Byte, ByRef DevNum As Integer, ByVal bSearchProt As Boolean) As Boolean
        Dim Retry As Byte
        Dim b3 As Boolean
        Dim ok As Boolean = False
        Dim Msg As String
        Const MAX_RETRIES As Byte = 5

        ScreenMousePointer = MousePtr.Hourglass
        statusF.StopRequestReset()
        Retry = 1
        Do
            Msg = "PRE: [?] Seeking for SOLTEDOR ELS-P/AccessManager [0132]"
            PDA_log(Msg)
            statusF.BringToFront()
            ' Pumping messages here lets pending UI events, including a stop request, be handled
            ' before StopRequested is read.
            DoEvents()
            DoEvents()
            DoEvents()
            DoEvents()
            If statusF.StopRequested Then
                ScreenMousePointer = MousePtr.Default
                statusF.PowerOff()
                Return ok
            Else
                statusF.PowerOn()
                statusF.AddMsg(Translation.Translate("txtSeekingForELSP"))
                statusF.AddMsg(Translation.Translate("obgAreYouThere"))
                statusF.Refresh()
                DoEvents()
                b3 = (ELS_P_PDAgetDeviceNum(devType, DevNum) <> 0)
                If b3 Then
                    ' The Select only chooses the log text. Any nonzero result counts as found,
                    ' including the reader types with empty cases and types not listed at all.
                    Select Case devType
                    Case ELSPTYPE
                        Msg = "PRE: [!] Found ELS-P [0133]"
                        PDA_log(Msg)
                    Case ACM_TYPE_V1
                        Msg = "PRE: [!] Found AccessManager 0x32 [0133]"
                        PDA_log(Msg)
                    Case ACM_TYPE_V2
                        Msg = "PRE: [!] Found AccessManager 0x34 [0133]"
                        PDA_log(Msg)
                    Case ACM_TYPE_V3
                        Msg = "PRE: [!] Found AccessManager 0x36 [0133]"
                        PDA_log(Msg)
                    Case ACM_READER_TYPE_V2
                    Case ACM_READER_TYPE_V3
                    End Select
                    ok = True
                    ScreenMousePointer = MousePtr.Default
                    statusF.PowerOff()
                    Return ok
                Else
                    If bSearchProt Then
                        Msg = "PRE: [?] Seeking for SOLTEDOR Protector/Guardian [p001]"
                        PDA_log(Msg)
                        statusF.BringToFront()
                        DoEvents()
                        DoEvents()
                        DoEvents()
                        DoEvents()
                        If statusF.StopRequested Then
                            ScreenMousePointer = MousePtr.Default
                            statusF.PowerOff()
                            Return ok
                        Else
                            statusF.PowerOn()
                            statusF.AddMsg(Translation.Translate("txtSeekingForProtAndGuard"))
                            statusF.AddMsg(Translation.Translate("obgAreYouThere"))
                            statusF.Refresh()
                            DoEvents()
                            ' getDeviceNum is asked only once PROTECTOR_Connect returns 1.
                            b3 = (PROTECTOR_Connect = 1)
                            If b3 Then b3 = (PROTECTOR_getDeviceNum(devType, DevNum) <> 0)
                            If b3 Then
                                ok = True
                                ScreenMousePointer = MousePtr.Default
                                statusF.PowerOff()
                                Return ok
                            End If
                        End If
                    End If
                End If
            End If
            Retry += CByte(1)
        Loop Until Retry > MAX_RETRIES

        ' Every round failed, so the device type is reset to 0 both through ELS_DEVsetType and in
        ' the caller's variables.
        ScreenMousePointer = MousePtr.Default
        statusF.PowerOff()
        ELS_DEVsetType(0)
        devType = 0
        DevNum = 0
        Msg = "PRE: [!] No SOLTEDOR devices found [0135]"
        PDA_log(Msg)
        Return ok
    End Function

End Module
