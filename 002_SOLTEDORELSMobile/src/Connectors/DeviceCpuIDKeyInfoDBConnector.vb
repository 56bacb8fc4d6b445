Option Explicit On

Namespace Connectors
	''' <summary>
	''' this class holds the functions that implement the database-connection to the
	''' native ELS-function to work with cpuid keys and publickeys
	''' </summary>
	Public Class DeviceCpuIDKeyInfoDBConnector

#Region "DLL-calls"
		' db device extended
		Public Declare Unicode Function ELS_DBgetELSdevice3 Lib "soltedorComDll32" (ByVal ID As Integer, ByRef cpuID As String, ByRef publicKey As String) As Byte
		Public Declare Unicode Function ELS_DBsetELSdevice3 Lib "soltedorComDll32" (ByVal ID As Integer, ByRef cpuID As String, ByRef publicKey As String) As Byte
#End Region

        ''' <summary>
        ''' Returns Nothing when no device with this type and serial number exists, or when its key
        ''' record cannot be read.
        ''' </summary>
        Public Shared Function Find(ByVal type As Byte, ByVal serialNumber As Integer) As Objects.DeviceCpuIDKeyInfo

            Dim xdev As Objects.Device = Connectors.DeviceDBConnector.Find(type, serialNumber)
            If (Not xdev Is Nothing) Then
                Return Load(xdev)
            End If

            Return Nothing

        End Function

        Public Shared Function Load(ByVal xdev As Objects.Device) As Objects.DeviceCpuIDKeyInfo

            'retVal is a DeviceCpuIDKeyInfo object for the new device structure
            Dim id As Byte = xdev.ID
            ' The strings are preallocated to 24 and 64 characters so the native call can write
            ' into them.
            Dim cpuID As String = New String(dllChr(0), 24)
            Dim publicKey As String = New String(dllChr(0), 64)
            Dim buffer As Byte() = New Byte(9) {}

            Dim retVal As New Objects.DeviceCpuIDKeyInfo(id)
            ' Any result other than 1 yields Nothing, not an empty object.
            If ELS_DBgetELSdevice3(id, cpuID, publicKey) = 1 Then
                retVal.CpuID = cpuID
                retVal.PublicKey = publicKey
                'return the retVal
                Return retVal
            End If
            Return Nothing
        End Function


        ''' <summary>
        ''' ID, CpuID and PublicKey go straight to the native call. The save succeeds only when it
        ''' returns 1.
        ''' </summary>
        Public Shared Function Save(ByVal deviceCpuIDKeyInfoValue As Objects.DeviceCpuIDKeyInfo) As Boolean
            Return ELS_DBsetELSdevice3( _
                deviceCpuIDKeyInfoValue.ID, _
                deviceCpuIDKeyInfoValue.CpuID, _
                deviceCpuIDKeyInfoValue.PublicKey) = 1
        End Function


	End Class
End Namespace
