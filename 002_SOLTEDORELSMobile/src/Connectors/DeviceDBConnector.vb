' Reads and writes device records in the native ELS database through soltedorComDll32, combining
' the base record, the extended-reader string and, for device type 38, the extended data block
' handled by DeviceExtendedDataDBConnector. Find turns a type and serial number into a database ID
' and passes it to Load. Load fills fixed-length string buffers, patches type-38 settings into the
' reader string and parses both strings into a DeviceInfo. Save reverses this: the base record is
' written first, and the reader string and extended data are written only if that write succeeds.
Option Explicit On

Imports System
Imports SOLTEDOR.ELS.Mobile.Objects


Namespace Connectors
''' <summary>
''' this class holds the db-connection functions to the native eLSdevice-functions
''' </summary>
    Public Class DeviceDBConnector

#Region "DLL-calls"

        Public Declare Unicode Function ELS_DBfindELSdeviceID Lib "soltedorComDll32" (ByVal devType As Byte, ByVal DevNum As Integer) As Integer
        ' db device
        Public Declare Unicode Function ELS_DBgetELSdevice Lib "soltedorComDll32" (ByVal ID As Integer, ByRef devType As Byte, ByRef DevNum As Integer, ByRef Description As String, ByRef info As String) As Byte
        Public Declare Unicode Function ELS_DBsetELSdevice Lib "soltedorComDll32" (ByVal ID As Integer, ByVal devType As Byte, ByVal DevNum As Integer, ByRef Description As String, ByRef info As String) As Byte
        'db device extended readers
        Public Declare Unicode Function ELS_DBgetELSdeviceExtReaders Lib "soltedorComDll32" (ByVal ID As Integer, ByRef info As String) As Byte
        Public Declare Unicode Function ELS_DBsetELSdeviceExtReaders Lib "soltedorComDll32" (ByVal ID As Integer, ByRef info As String) As Byte

        Public Declare Unicode Function ELS_DBnewDevice Lib "soltedorComDll32" (ByVal devType As Byte, ByVal DevNum As Integer) As Integer

        Public Declare Unicode Function ELS_DBdeleteELSdeviceID Lib "soltedorComDll32" (ByVal ID As Integer) As Boolean

#End Region

        Public Shared Function Find(ByVal deviceType As Byte, ByVal serialNumber As Integer) As Device
            Dim id As Integer
            id = ELS_DBfindELSdeviceID(deviceType, serialNumber)
            ' Any ID of 200 or more yields Nothing; a smaller value is narrowed to Byte for Load,
            ' and the migration loop walks the same 0 to 199 range.
            If id < 200 Then
                Return Load(id)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns Nothing only when the base record can't be read; if the extended-reader read
        ''' fails, the device is still returned but Info is left unset.
        ''' </summary>
        Public Shared Function Load(ByVal id As Byte) As Device
            'returnvalue is a device object for the new devicestructure 

            Dim retVal As New Device(id)
            'just a buffer for the db
            Dim sDescription As String = New String(dllChr(0), 41)
            Dim sInfo As String = New String(dllChr(0), 26)
            Dim sExtReader As String = New String(dllChr(0), 17)

            ' DeviceType and SerialNumber are passed ByRef as properties, so VB copies the native
            ' output back into them after the call; Load starts out knowing only the ID.
            If ELS_DBgetELSdevice(retVal.ID, retVal.DeviceType, retVal.SerialNumber, sDescription, sInfo) = 1 Then 'read the device to buffer
                retVal.Description = sDescription
                'init device and get extended readers
                If ELS_DBgetELSdeviceExtReaders(retVal.ID, sExtReader) = 1 Then
                    'take the data from db and paste into device object
                    retVal.Info = New DeviceInfo(retVal.DeviceType)
                    ' The extended data is read for every type but used only for type 38;
                    ' DeviceExtendedDataDBConnector.Load returns an object even when its native
                    ' read fails, so no Nothing check is needed here.
                    Dim deviceExtendedData As DeviceExtendedData = _
                            DeviceExtendedDataDBConnector.Load(retVal)
                    ' For type 38, extended-data bytes overwrite reader-string positions 1 to 5
                    ' before parsing: coupling time, depassivation, special function, override of
                    ' TZ0 and a time zone. Save splits the same DeviceInfo values back into
                    ' DeviceExtendedData.
                    If retVal.DeviceType = 38 Then
                        ' Special treatment for Type 38 (support of max 11 readers)
                        sExtReader = ReplaceAtPosition(sExtReader, 1, 1, deviceExtendedData.CoupleTimeDeviceType26)
                        sExtReader = ReplaceAtPosition(sExtReader, 2, 1, deviceExtendedData.Depassivation)
                        sExtReader = ReplaceAtPosition(sExtReader, 3, 1, deviceExtendedData.SpecialFunction)
                        sExtReader = ReplaceAtPosition(sExtReader, 4, 1, deviceExtendedData.OvrWriteTZ0)
                        ' Position 5 takes TimeZonePermanentlyClose when the special function is 5
                        ' and TimeZoneOfficeFeature otherwise, the same split Save uses.
                        If deviceExtendedData.SpecialFunction = 5 Then
                            sExtReader = ReplaceAtPosition(sExtReader, 5, 1, deviceExtendedData.TimeZonePermanentlyClose)
                        Else
							sExtReader = ReplaceAtPosition(sExtReader, 5, 1, deviceExtendedData.TimeZoneOfficeFeature)
                        End If
                        ' Parse receives 36 characters: the first 20 of the info buffer followed
                        ' by the first 16 of the reader buffer. Both branches build this string
                        ' the same way.
                        retVal.Info.Parse(sInfo.Substring(0, 20) + sExtReader.Substring(0, 16))
                    Else
                        retVal.Info.Parse(sInfo.Substring(0, 20) + sExtReader.Substring(0, 16))
                    End If
				End If

                Return retVal

            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' For types other than 38, Info.ToString() must be at least 36 characters long, because
        ''' characters 20 to 35 are taken. Returns False as soon as a native write fails.
        ''' </summary>
        Public Shared Function Save(ByVal device As Device) As Boolean

            Dim sDescription As String
            Dim sExtReader As String
            Dim sInfo As String

            sDescription = device.Description + New String(dllChr(0), 41)
            sInfo = device.Info.ToString()
            ' The info argument is the first 20 characters of the serialized DeviceInfo padded
            ' with 21 dllChr(0) characters. The description gets 41 of them appended after its
            ' text.
            sExtReader = sInfo.Substring(0, 20) + New String(dllChr(0), 21)

            Dim s2 As Boolean = ELS_DBsetELSdevice(device.ID, device.DeviceType, device.SerialNumber, sDescription, sExtReader) = 1
            If s2 Then
                If device.DeviceType = 38 Then
                    ' For type 38 the reader record gets the first 16 characters of sExtReader
                    ' plus dllChr(0). The type-38 settings go to the extended data block instead,
                    ' and Load patches them back in from there.
                    s2 = ELS_DBsetELSdeviceExtReaders(device.ID, sExtReader.Substring(0, 16) + dllChr(0)) = 1
                    If s2 Then
                        ' Save special treatment bytes for device type 38
                        Dim deviceExtendedData As DeviceExtendedData = DeviceExtendedDataDBConnector.Load(device)
                        ' Existing extended data is loaded first, so fields this method doesn't
                        ' set, such as firmware version and anti-passback times, keep their stored
                        ' values.
                        If deviceExtendedData Is Nothing Then
                            deviceExtendedData = New DeviceExtendedData(device.ID)
                        End If
                            deviceExtendedData.Depassivation = device.Info.FreeDoorTZ
                            deviceExtendedData.SpecialFunction = device.Info.SpecialFunction
                            ' A value above 32 is not written, so the stored time zone stays as it
                            ' was. The special function set just above decides which of the two
                            ' fields receives the value.
                            If device.Info.sFctTZ <= 32 Then
                                'Do not write illegal TimeZone Zone
                                If deviceExtendedData.SpecialFunction = 5 Then
                                    deviceExtendedData.TimeZonePermanentlyClose = device.Info.sFctTZ
                                Else
                                    deviceExtendedData.TimeZoneOfficeFeature = device.Info.sFctTZ
                                End If
                            End If
                            deviceExtendedData.OvrWriteTZ0 = device.Info.OverrideTZ0
                            deviceExtendedData.CoupleTimeDeviceType26 = device.Info.CouplingTime
                            s2 = DeviceExtendedDataDBConnector.Save(deviceExtendedData, device.DeviceType)
                    End If
                Else
					' Other types store characters 20 to 35 of the serialized DeviceInfo plus
					' dllChr(0) as their reader string.
					sExtReader = sInfo.Substring(20, 16) + dllChr(0)
                    s2 = ELS_DBsetELSdeviceExtReaders(device.ID, sExtReader) = 1
                End If
            End If
            Return s2
        End Function

        Public Shared Function Delete(ByVal device As Device) As Boolean
            Return ELS_DBdeleteELSdeviceID(device.ID)
        End Function

        ''' <summary>
        ''' Writes value as length bytes starting at startPos through dllSetMID. The value is turned
        ''' into hex, left-padded with zeros to two digits per byte, and each pair is parsed back to
        ''' a byte. Example: value 10 with length 1 gives "A", padded to "0A", so byte 10 is written
        ''' at startPos.
        ''' </summary>
        Private Shared Function ReplaceAtPosition(ByVal inString As String, ByVal startPos As Integer, ByVal length As Integer, ByVal value As Integer) As String
            Dim i As Integer
            Dim n As Integer = 0
            Dim tempString As String
            tempString = Hex$(value)
            While tempString.Length < length * 2
                tempString = "0" & tempString
            End While
            For i = startPos To startPos + length - 1
                dllSetMID(inString, i, Convert.ToByte(tempString.Substring(n * 2, 2), 16))
                n = n + 1
            Next
            Return inString
        End Function

    End Class

End Namespace
