' Maps a device's 64-byte extension record to DeviceExtendedDataExtensions and back, using only
' the even offsets. Each of the 32 fields therefore takes one byte followed by one that is not
' read. Find resolves the device through DeviceDBConnector, Load reads the record, and Save writes
' a whole new record built from the object's fields.
Option Explicit On

Imports System

Namespace Connectors
''' <summary>
''' this class holds the functions that implement the database-connection to the
''' native ELS-function to work with the device-parameter extensions
''' </summary>
    Public Class DeviceExtendedDataExtensionsDBConnector

#Region "DLL-calls"
        ' db device extended data extensions
        Public Declare Unicode Function ELS_DBgetELSdeviceExtendedData Lib "soltedorComDll32" (ByVal ID As Integer, ByRef pcData0 As Byte) As Byte
        Public Declare Unicode Function ELS_DBsetELSdeviceExtendedData Lib "soltedorComDll32" (ByVal ID As Integer, ByRef pcData0 As Byte) As Byte
#End Region

        Public Shared Function Find(ByVal type As Byte, ByVal serialNumber As Integer) As Objects.DeviceExtendedDataExtensions

            ' Goes through DeviceDBConnector.Find, so it returns Nothing when the type and serial
            ' number match no device or the ID found is 200 or more.
            Dim xdev As Objects.Device = Connectors.DeviceDBConnector.Find(type, serialNumber)
            If (Not xdev Is Nothing) Then
                Return Load(xdev)
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' Always returns an object; if the native read doesn't return 1, every field keeps its
        ''' constructor value.
        ''' </summary>
        Public Shared Function Load(ByVal xdev As Objects.Device) As Objects.DeviceExtendedDataExtensions

            Dim id As Byte = xdev.ID

            Dim retVal As New Objects.DeviceExtendedDataExtensions(id)

            ' The record is 64 bytes long. Field n sits at offset 2 × (n - 1), so
            ' MultiMasterCardIndex is at 0, BuzzerActive at 2 and Free32 at 62, while odd offsets
            ' are not read.
            Dim buffer As Byte() = New Byte(63) {}
            If ELS_DBgetELSdeviceExtendedData(retVal.ID, buffer(0)) = 1 Then
                ' The 5.4-to-5.5 migration sets this index to 0 or &HFF for every device it finds.
                retVal.MultiMasterCardIndex = buffer(0)
                retVal.BuzzerActive = buffer(2)
                retVal.Free03 = buffer(4)
                retVal.Free04 = buffer(6)
                retVal.Free05 = buffer(8)
                retVal.Free06 = buffer(10)
                retVal.Free07 = buffer(12)
                retVal.Free08 = buffer(14)
                retVal.Free09 = buffer(16)
                retVal.Free10 = buffer(18)
                retVal.Free11 = buffer(20)
                retVal.Free12 = buffer(22)
                retVal.Free13 = buffer(24)
                retVal.Free14 = buffer(26)
                retVal.Free15 = buffer(28)
                retVal.Free16 = buffer(30)
                retVal.Free17 = buffer(32)
                retVal.Free18 = buffer(34)
                retVal.Free19 = buffer(36)
                retVal.Free20 = buffer(38)
                retVal.Free21 = buffer(40)
                retVal.Free22 = buffer(42)
                retVal.Free23 = buffer(44)
                retVal.Free24 = buffer(46)
                retVal.Free25 = buffer(48)
                retVal.Free26 = buffer(50)
                retVal.Free27 = buffer(52)
                retVal.Free28 = buffer(54)
                retVal.Free29 = buffer(56)
                retVal.Free30 = buffer(58)
                retVal.Free31 = buffer(60)
                retVal.Free32 = buffer(62)
            End If

            Return retVal
        End Function


        ''' <summary>
        ''' Builds the record in a fresh zero-filled array, so every odd byte is written as 0,
        ''' replacing whatever was stored there. All 32 fields come from the object, so load before
        ''' saving to keep fields that are not being changed.
        ''' </summary>
        Public Shared Function Save(ByVal deviceExtendedDataExtensionsValue As Objects.DeviceExtendedDataExtensions) As Boolean
            Dim dX(63) As Byte

            dX(0) = deviceExtendedDataExtensionsValue.MultiMasterCardIndex
            dX(2) = deviceExtendedDataExtensionsValue.BuzzerActive
            dX(4) = deviceExtendedDataExtensionsValue.Free03
            dX(6) = deviceExtendedDataExtensionsValue.Free04
            dX(8) = deviceExtendedDataExtensionsValue.Free05
            dX(10) = deviceExtendedDataExtensionsValue.Free06
            dX(12) = deviceExtendedDataExtensionsValue.Free07
            dX(14) = deviceExtendedDataExtensionsValue.Free08
            dX(16) = deviceExtendedDataExtensionsValue.Free09
            dX(18) = deviceExtendedDataExtensionsValue.Free10
            dX(20) = deviceExtendedDataExtensionsValue.Free11
            dX(22) = deviceExtendedDataExtensionsValue.Free12
            dX(24) = deviceExtendedDataExtensionsValue.Free13
            dX(26) = deviceExtendedDataExtensionsValue.Free14
            dX(28) = deviceExtendedDataExtensionsValue.Free15
            dX(30) = deviceExtendedDataExtensionsValue.Free16
            dX(32) = deviceExtendedDataExtensionsValue.Free17
            dX(34) = deviceExtendedDataExtensionsValue.Free18
            dX(36) = deviceExtendedDataExtensionsValue.Free19
            dX(38) = deviceExtendedDataExtensionsValue.Free20
            dX(40) = deviceExtendedDataExtensionsValue.Free21
            dX(42) = deviceExtendedDataExtensionsValue.Free22
            dX(44) = deviceExtendedDataExtensionsValue.Free23
            dX(46) = deviceExtendedDataExtensionsValue.Free24
            dX(48) = deviceExtendedDataExtensionsValue.Free25
            dX(50) = deviceExtendedDataExtensionsValue.Free26
            dX(52) = deviceExtendedDataExtensionsValue.Free27
            dX(54) = deviceExtendedDataExtensionsValue.Free28
            dX(56) = deviceExtendedDataExtensionsValue.Free29
            dX(58) = deviceExtendedDataExtensionsValue.Free30
            dX(60) = deviceExtendedDataExtensionsValue.Free31
            dX(62) = deviceExtendedDataExtensionsValue.Free32

            ' Reports success only when the native call returns 1.
            Return ELS_DBsetELSdeviceExtendedData(deviceExtendedDataExtensionsValue.ID, dX(0)) = 1

        End Function

    End Class


End Namespace
