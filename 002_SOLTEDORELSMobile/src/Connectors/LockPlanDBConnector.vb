' Stores lock-plan entries in the native database. Each entry pairs a device ID with a transponder
' ID and carries a time-zone byte and three SPS bytes. Load reports a missing entry as Nothing.
' The delete and save helpers wrap native Subs, so they always return True unless the call throws.
Namespace Connectors
    Public Class LockPlanDBConnector

#Region "DLL Declares"
        ''' <summary>
        ''' Declared as a Sub, so the native write passes no status back to managed code.
        ''' </summary>
        Declare Unicode Sub ELS_DBwriteLOC Lib "soltedorComDll32" (ByVal devID As Integer, ByVal trdID As Integer, ByVal TZ As Byte, ByVal SPS1 As Byte, ByVal SPS2 As Byte, ByVal SPS3 As Byte)
        Declare Unicode Function ELS_DBreadLOC Lib "soltedorComDll32" (ByVal devID As Integer, ByVal trdID As Integer, ByRef TZ As Byte, ByRef SPS1 As Byte, ByRef SPS2 As Byte, ByRef SPS3 As Byte) As Byte
        Declare Unicode Sub ELS_DBwipeLocDB Lib "soltedorComDll32" ()
        ''' <summary>
        ''' This routine and the next take a single Integer ID and return nothing. The managed
        ''' wrappers can only report True.
        ''' </summary>
        Declare Unicode Sub ELS_DBdelLocDev Lib "soltedorComDll32" (ByVal Device_to_clear_ID As Integer)
        Declare Unicode Sub ELS_DBdelLocTrd Lib "soltedorComDll32" (ByVal Transponder_to_clear_ID As Integer)
#End Region

        Public Shared Function DeleteDeviceLockPlanEntrys(ByVal deviceID As Integer) As Boolean
            ELS_DBdelLocDev(deviceID)

            Return True
        End Function

        Public Shared Function DeleteTransponderLockPlanEntrys(ByVal transponderID As Integer) As Boolean
            ELS_DBdelLocTrd(transponderID)

            Return True
        End Function

        Public Shared Function Load(ByVal deviceId As Integer, _
                                    ByVal transponderID As Integer) As Objects.LockPlan
            ' The device and transponder IDs are kept here and passed by value as the lookup key.
            ' The four zeros are overwritten by the ByRef read.
            Dim lockPlan As New Objects.LockPlan(deviceId, transponderID, 0, 0, 0, 0)

            ' Only a return of 1 yields the filled LockPlan; any other value yields Nothing.
            If ELS_DBreadLOC(lockPlan.DeviceID, _
                             lockPlan.TransponderID, _
                             lockPlan.TimeZone, _
                             lockPlan.SPS1, _
                             lockPlan.SPS2, _
                             lockPlan.SPS3) = 1 Then

                Return lockPlan

            Else

                Return Nothing

            End If
        End Function

        Public Shared Function Save(ByVal loc As Objects.LockPlan) As Boolean
            ' Arguments follow the declared order: device, transponder, time zone, then SPS1 to
            ' SPS3.
            ELS_DBwriteLOC(loc.DeviceID, loc.TransponderID, loc.TimeZone, loc.SPS1, loc.SPS2, loc.SPS3)
            Return True
        End Function

    End Class
End Namespace
