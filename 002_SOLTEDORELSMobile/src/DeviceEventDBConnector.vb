''' <summary>
''' Passes device event data to native routines in soltedorComDll32, which write it to the database.
''' SaveEvent and SaveProtectorEvent each forward the fields of one DeviceEvents to one native
''' routine and return True without checking any result. SaveEvents reads a flat event array in
''' groups of nine, packing each group into one text block of 11-character slots. It hands every
''' block to SaveProtectorEvent with a block number and a byte length. Block sending stops at the
''' first block with fewer than nine events, or after the last block index for the device type. One
''' final all-zero record is then sent.
''' </summary>
Public Class DeviceEventDBConnector

    Declare Unicode Sub ELS_DBwriteEvents Lib "soltedorComDll32" (ByVal devType As Byte, ByVal DevNum As Integer, ByVal blockNum As Short, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal evtString As String, ByVal strLen As Byte)
    Declare Unicode Sub ELS_DBwriteProtectorEvents Lib "soltedorComDll32" (ByVal devType As Byte, ByVal DevNum As Integer, ByVal blockNum As Short, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal evtString As String, ByVal strLen As Byte)

#Region "Save Userdefined Protector Events to DB"

    Public Shared Function SaveEvent(ByVal deviceEvent As Objects.DeviceEvents) As Boolean
        ELS_DBwriteEvents(deviceEvent.DeviceType, deviceEvent.DeviceSerialNumber, deviceEvent.Block, deviceEvent.EventString, deviceEvent.EventStringLength)
        Return True
    End Function
#End Region

#Region "Save Protector Events to DB"

    Public Shared Function SaveProtectorEvent(ByVal deviceEvent As Objects.DeviceEvents) As Boolean
        ELS_DBwriteProtectorEvents(deviceEvent.DeviceType, deviceEvent.DeviceSerialNumber, deviceEvent.Block, deviceEvent.EventString, deviceEvent.EventStringLength)
        Return True
    End Function
#End Region

#Region "Save all Events to DB"

    Public Shared Function SaveEvents(ByVal deviceType As Byte, ByVal deviveSerialNumber As Integer, ByVal eventList As DatasetEvent()) As Boolean
        Dim evt As DatasetEvent = Nothing
        Dim actualEvtBlock As Integer
        Dim iBlock As Integer
        Dim iEventString As Integer
        Dim blockNumber As Byte
        Dim lastBlockIndex As Integer = 199

        Select Case deviceType
            Case 38, 45 To 47, 72
                lastBlockIndex = 222 'ValueFiller for Protector Events
        End Select

        'Get BlockId and save the events
        For iBlock = 0 To lastBlockIndex
            blockNumber = CByte(iBlock And 255)
            Dim evtString As String = New String(DLL_DECLARES.dllChr(&H0), 100)
            actualEvtBlock = 0
            iEventString = 0
            Do
                If eventList.Length <= (iBlock * 9) + iEventString Then Exit Do
                evt = eventList((iBlock * 9) + iEventString)
                Dim es As String = New String(DLL_DECLARES.dllChr(&H0), 11)
                If (evt IsNot Nothing) Then
                    es = evt.GetAsCharString
                    actualEvtBlock += 1
                End If
                Mid(evtString, 1 + (iEventString * 11), 11) = Mid(es, 1, 11)
                iEventString += 1
            Loop While iEventString <= 8
            'now the fifth element e.g. the offset or manipulated bytes.....
            Dim evtOffset As Byte = (actualEvtBlock * 11) And 255
            SaveProtectorEvent(New Objects.DeviceEvents(deviceType, deviveSerialNumber, blockNumber, evtString, evtOffset))
            If actualEvtBlock < 9 Then Exit For
        Next
        SaveProtectorEvent(New Objects.DeviceEvents(0, 0, 0, vbNullChar, 0))

        Return True
    End Function
#End Region

End Class
