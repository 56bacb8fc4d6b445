' Replacement for the maker's USB-HID wrapper DOMHID (not to be had): the members 001 (domcom5e) and 002
' (HIDCardReader) call, handed on to HidSharp (hidraw on Linux). Finds no device when none is attached.
' Reports: report ID 0, then the number of data bytes in this report, then the data (this replacement's framing).
' A device stand-in can slot in as a DeviceComm subclass that overrides the Overridable members: DeskReaderStandIn.vb.
Imports HidSharp

''' <summary>The HID devices of one vendor and product ID.</summary>
Public Class FindDevices
    Protected ReadOnly Found As New List(Of DeviceComm)

    Public Sub New(ByVal vid As Integer, ByVal pid As Integer)
        For Each d As HidDevice In DeviceList.Local.GetHidDevices(vid, pid)
            Found.Add(New DeviceComm(d))
        Next
        DeskReaderStandIn.Attach(Found, vid, pid)
    End Sub

    Public Function GetFoundCount() As Integer
        Return Found.Count
    End Function

    Public Function GetFoundNames() As String()
        Return Found.ConvertAll(Function(d) d.GetDeviceName()).ToArray()
    End Function

    ''' <summary>Opens the device at index; Nothing when it can't be opened.</summary>
    Public Function OpenDevice(ByVal index As Integer) As DeviceComm
        If Found(index).Open() Then Return Found(index)
        Return Nothing
    End Function
End Class

''' <summary>One opened HID device.</summary>
Public Class DeviceComm
    Private ReadOnly _Device As HidDevice
    Private _Stream As HidStream

    Friend Sub New(ByVal device As HidDevice)
        _Device = device
    End Sub

    Protected Sub New()
    End Sub

    Protected Friend Overridable Function Open() As Boolean
        If Not _Device.TryOpen(_Stream) Then Return False
        _Stream.ReadTimeout = 1
        Return True
    End Function

    Public Overridable Function GetDeviceName() As String
        Return _Device.DevicePath
    End Function

    Public Overridable Function IsOpen() As Boolean
        Return _Stream IsNot Nothing
    End Function

    Public Overridable Sub Close()
        If _Stream IsNot Nothing Then _Stream.Close()
        _Stream = Nothing
    End Sub

    ''' <summary>The data of one waiting report, or Nothing when none is waiting.</summary>
    Public Overridable Function Read() As Byte()
        Dim report(_Device.GetMaxInputReportLength() - 1) As Byte
        Try
            Dim n As Integer = _Stream.Read(report, 0, report.Length)
            If n < 2 Then Return Nothing
            Dim data(Math.Min(report(1), n - 2) - 1) As Byte
            Array.Copy(report, 2, data, 0, data.Length)
            Return data
        Catch ex As TimeoutException
            Return Nothing
        End Try
    End Function

    ''' <summary>Writes data in as many reports as it takes.</summary>
    Public Overridable Function Write(ByVal data() As Byte) As Boolean
        Dim size As Integer = _Device.GetMaxOutputReportLength()
        Dim pos As Integer = 0
        Do
            Dim report(size - 1) As Byte
            Dim n As Integer = Math.Min(data.Length - pos, Math.Min(size - 2, 255))
            report(1) = CByte(n)
            Array.Copy(data, pos, report, 2, n)
            _Stream.Write(report)
            pos += n
        Loop While pos < data.Length
        Return True
    End Function
End Class
