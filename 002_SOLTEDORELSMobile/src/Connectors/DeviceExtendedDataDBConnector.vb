' Reads and writes a device's 10-byte extended data record, whose byte layout depends on whether
' the device type is 38. Find resolves a type and serial number through DeviceDBConnector and then
' calls Load. Save needs the type passed in to choose the layout. SetDeviceFirmwareVersion chains
' Find, one field change and Save.
Option Explicit On

Imports System

Namespace Connectors
''' <summary>
''' this class holds the functions that implement the database-connection to the
''' native ELS-function to work with the additional device-parameters
''' </summary>
    Public Class DeviceExtendedDataDBConnector

#Region "DLL-calls"
        ' db device extended
        Public Declare Unicode Function ELS_DBgetELSdevice2 Lib "soltedorComDll32" (ByVal ID As Integer, ByRef pcData0 As Byte) As Byte
        Public Declare Unicode Function ELS_DBsetELSdevice2 Lib "soltedorComDll32" (ByVal ID As Integer, ByRef pcData0 As Byte) As Byte
#End Region

        Public Shared Function Find(ByVal type As Byte, ByVal serialNumber As Integer) As Objects.DeviceExtendedData

            ' DeviceDBConnector.Find already reads this extended data once inside its own Load, so
            ' this path reads the record twice.
            Dim xdev As Objects.Device = Connectors.DeviceDBConnector.Find(type, serialNumber)
            If (Not xdev Is Nothing) Then
                Return Load(xdev)
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' Never returns Nothing: if the native read fails, the object keeps whatever its
        ''' constructor set, so callers see default values rather than a failure.
        ''' </summary>
        Public Shared Function Load(ByVal xdev As Objects.Device) As Objects.DeviceExtendedData

            Dim id As Byte = xdev.ID

            Dim retVal As New Objects.DeviceExtendedData(id)

            Dim buffer As Byte() = New Byte(9) {}
            ' The native call gets a reference to the first element of the 10-byte buffer; only a
            ' result of 1 counts as success.
            If ELS_DBgetELSdevice2(retVal.ID, buffer(0)) = 1 Then

                ' Type 38 puts coupling time in byte 0 and firmware version in byte 9, and other
                ' types do the reverse. Bytes 2, 3, 4, 6 and 7 also hold different fields, while
                ' bytes 1, 5 and 8 mean the same in both layouts.
                If xdev.DeviceType = 38 Then
                    retVal.CoupleTimeDeviceType26 = buffer(0)
                    retVal.Depassivation = buffer(1)
                    retVal.SpecialFunction = buffer(2)
                    retVal.OvrWriteTZ0 = buffer(3)
                    retVal.TimeZoneOfficeFeature = buffer(4)
                    retVal.TimeSecondTransponderShown = buffer(5)
                    retVal.AntiPassBackTime = buffer(6)
                    retVal.AntiPassBackResetTime = buffer(7)
                    retVal.TimeZonePermanentlyClose = buffer(8)
                    retVal.FirmwareVersion = buffer(9)
                Else
                    retVal.FirmwareVersion = buffer(0)
                    retVal.Depassivation = buffer(1)
                    retVal.TimeZoneOfficeFeature = buffer(2)
                    retVal.Info4 = buffer(3)
                    retVal.Info5 = buffer(4)
                    retVal.TimeSecondTransponderShown = buffer(5)
                    retVal.Info7 = buffer(6)
                    retVal.Info8 = buffer(7)
                    retVal.TimeZonePermanentlyClose = buffer(8)
                    retVal.CoupleTimeDeviceType26 = buffer(9)
                End If
            End If

            Return retVal
        End Function


        ''' <summary>
        ''' DeviceType must be the type the record was loaded with, or fields land in the other
        ''' layout's slots. The array is filled in the same order Load reads it.
        ''' </summary>
        Public Shared Function Save(ByVal deviceExtendedDataValue As Objects.DeviceExtendedData, ByVal DeviceType As Byte) As Boolean
            Dim dX(9) As Byte

            If DeviceType = 38 Then
                dX(0) = deviceExtendedDataValue.CoupleTimeDeviceType26
                dX(1) = deviceExtendedDataValue.Depassivation
                dX(2) = deviceExtendedDataValue.SpecialFunction
                dX(3) = deviceExtendedDataValue.OvrWriteTZ0
                dX(4) = deviceExtendedDataValue.TimeZoneOfficeFeature
                dX(5) = deviceExtendedDataValue.TimeSecondTransponderShown
                dX(6) = deviceExtendedDataValue.AntiPassBackTime
                dX(7) = deviceExtendedDataValue.AntiPassBackResetTime
                dX(8) = deviceExtendedDataValue.TimeZonePermanentlyClose
                dX(9) = deviceExtendedDataValue.FirmwareVersion
            Else
                dX(0) = deviceExtendedDataValue.FirmwareVersion
                dX(1) = deviceExtendedDataValue.Depassivation
                dX(2) = deviceExtendedDataValue.TimeZoneOfficeFeature
                dX(3) = deviceExtendedDataValue.Info4
                dX(4) = deviceExtendedDataValue.Info5
                dX(5) = deviceExtendedDataValue.TimeSecondTransponderShown
                dX(6) = deviceExtendedDataValue.Info7
                dX(7) = deviceExtendedDataValue.Info8
                dX(8) = deviceExtendedDataValue.TimeZonePermanentlyClose
                dX(9) = deviceExtendedDataValue.CoupleTimeDeviceType26
            End If

            Return ELS_DBsetELSdevice2(deviceExtendedDataValue.ID, dX(0)) = 1

        End Function

        ''' <summary>
        ''' Finds a Device object and sets the backward compatible FirmwareVersion
        ''' </summary>
        ''' <param name="deviceType">The type of the device</param>
        ''' <param name="serialNumber">The serial number of the device</param>
        ''' <param name="versionHex">The version in Hexadecimal</param>
        ''' <returns>true, if setting the FirmwareVersion was successful</returns>
        Public Shared Function SetDeviceFirmwareVersion(ByVal deviceType As Byte, _
                                                        ByVal serialNumber As Integer, _
                                                        ByVal versionHex As Byte) As Boolean
            Dim retVal As Boolean
            ' Find returns Nothing only when no device with this type and serial number is found,
            ' since Load always returns an object. In that case False is returned without writing.
            Dim dev As Objects.DeviceExtendedData = Find(deviceType, serialNumber)
            If Not dev Is Nothing Then
                ' Because Save picks the layout from deviceType, the version lands in byte 9 for
                ' type 38 and in byte 0 otherwise.
                dev.FirmwareVersion = versionHex
                retVal = Save(dev, deviceType)
            Else
                retVal = False
            End If
            Return retVal
        End Function

    End Class


End Namespace
