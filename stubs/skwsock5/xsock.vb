' Replacement for the maker's socket wrapper skwsock5.xsock (not to be had): the MSComm-like members
' domcom5e.domcom calls, over UDP (System.Net.Sockets). Settings = remote host, CommPort = remote port.
' One Char per byte, as domcom's Chr/Asc; received datagrams are polled and kept until xInput drains them.
Imports System.Net
Imports System.Net.Sockets

Public Class xsock
    Private _Udp As UdpClient
    Private _Host As String = ""
    Private _Port As Integer
    Private ReadOnly _Buf As New System.Text.StringBuilder()

    ''' <summary>The remote host or IP address.</summary>
    Public Property Settings() As String
        Get
            Return _Host
        End Get
        Set(ByVal value As String)
            _Host = value
        End Set
    End Property

    ''' <summary>The remote port.</summary>
    Public Property CommPort() As Integer
        Get
            Return _Port
        End Get
        Set(ByVal value As Integer)
            _Port = value
        End Set
    End Property

    Public Property PortOpen() As Boolean
        Get
            Return _Udp IsNot Nothing
        End Get
        Set(ByVal value As Boolean)
            If value And _Udp Is Nothing Then
                _Udp = New UdpClient(AddressFamily.InterNetwork)
                _Udp.Connect(_Host, _Port)
            ElseIf Not value And _Udp IsNot Nothing Then
                _Udp.Close()
                _Udp = Nothing
                _Buf.Length = 0
            End If
        End Set
    End Property

    Public ReadOnly Property InBufferCount() As Integer
        Get
            Do While _Udp IsNot Nothing AndAlso _Udp.Available > 0
                Dim ep As IPEndPoint = Nothing
                Try
                    For Each b As Byte In _Udp.Receive(ep)
                        _Buf.Append(Chr(b))
                    Next
                Catch ex As SocketException
                    Exit Do ' e.g. ICMP port unreachable from an earlier send
                End Try
            Loop
            Return _Buf.Length
        End Get
    End Property

    ''' <summary>Returns and drains the received bytes.</summary>
    Public ReadOnly Property xInput() As String
        Get
            If InBufferCount = 0 Then Return ""
            Dim s As String = _Buf.ToString()
            _Buf.Length = 0
            Return s
        End Get
    End Property

    Public WriteOnly Property Output() As String
        Set(ByVal value As String)
            Dim buf(Len(value) - 1) As Byte
            For i As Integer = 1 To Len(value)
                buf(i - 1) = CByte(Asc(Mid(value, i, 1)) And &HFF)
            Next
            _Udp.Send(buf, buf.Length)
        End Set
    End Property

    ''' <summary>The local IP address the socket sends from ("" when closed).</summary>
    Public ReadOnly Property LocalHostIP() As String
        Get
            If _Udp Is Nothing Then Return ""
            Return CType(_Udp.Client.LocalEndPoint, IPEndPoint).Address.ToString()
        End Get
    End Property

    ''' <summary>The remote IP address the socket sends to ("" when closed).</summary>
    Public ReadOnly Property LocalHostIP2() As String
        Get
            If _Udp Is Nothing Then Return ""
            Return CType(_Udp.Client.RemoteEndPoint, IPEndPoint).Address.ToString()
        End Get
    End Property
End Class
