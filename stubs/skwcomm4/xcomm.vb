' Replacement for the maker's serial wrapper skwcomm4.xcomm (not to be had): the MSComm-like members
' domcom5e.domcom calls, handed on to System.IO.Ports.SerialPort. One Char per byte, as domcom's Chr/Asc.
' Reading is polled (Mono never raises DataReceived).
Imports System.IO.Ports

Public Class xcomm
    Private ReadOnly _Port As SerialPort

    ''' <summary>portName: e.g. "/dev/ttyUSB0" or "COM1".</summary>
    Public Sub New(ByVal portName As String)
        _Port = New SerialPort(portName)
    End Sub

    ''' <summary>"baud,parity,databits,stopbits", e.g. "115200,n,8,1".</summary>
    Public Property Settings() As String
        Get
            Return _Port.BaudRate & "," & LCase(Left(_Port.Parity.ToString(), 1)) & "," & _Port.DataBits & "," & CInt(_Port.StopBits)
        End Get
        Set(ByVal value As String)
            Dim p() As String = Split(value, ",")
            _Port.BaudRate = CInt(p(0))
            Select Case LCase(p(1))
                Case "e" : _Port.Parity = Parity.Even
                Case "o" : _Port.Parity = Parity.Odd
                Case "m" : _Port.Parity = Parity.Mark
                Case "s" : _Port.Parity = Parity.Space
                Case Else : _Port.Parity = Parity.None
            End Select
            _Port.DataBits = CInt(p(2))
            _Port.StopBits = If(CInt(p(3)) = 2, StopBits.Two, StopBits.One)
        End Set
    End Property

    Public Property PortOpen() As Boolean
        Get
            Return _Port.IsOpen
        End Get
        Set(ByVal value As Boolean)
            If value And Not _Port.IsOpen Then _Port.Open()
            If Not value And _Port.IsOpen Then _Port.Close()
        End Set
    End Property

    Public ReadOnly Property InBufferCount() As Integer
        Get
            Return _Port.BytesToRead
        End Get
    End Property

    ''' <summary>Returns and drains the received bytes.</summary>
    Public ReadOnly Property Input() As String
        Get
            Dim n As Integer = _Port.BytesToRead
            If n = 0 Then Return ""
            Dim buf(n - 1) As Byte
            n = _Port.Read(buf, 0, n)
            Dim sb As New System.Text.StringBuilder()
            For i As Integer = 0 To n - 1
                sb.Append(Chr(buf(i)))
            Next
            Return sb.ToString()
        End Get
    End Property

    Public WriteOnly Property Output() As String
        Set(ByVal value As String)
            Dim buf(Len(value) - 1) As Byte
            For i As Integer = 1 To Len(value)
                buf(i - 1) = CByte(Asc(Mid(value, i, 1)) And &HFF)
            Next
            _Port.Write(buf, 0, buf.Length)
        End Set
    End Property
End Class
