' The handheld app's network library EasyPDA_NET (missing from the repository): the client socket the app sends the
' table-state notice with, a UDP datagram (broadcast allowed) or a TCP stream to one address and port.
Imports System.Net
Imports System.Net.Sockets

Namespace Due.NET

    Public Class ClientSocket

        Private _socket As Socket

        Public ReadOnly Property Connected() As Boolean
            Get
                Return _socket IsNot Nothing AndAlso _socket.Connected
            End Get
        End Property

        ''' <summary>
        ''' Connects to the address and port with the protocol "UDP" or "TCP".
        ''' </summary>
        Public Sub Connect(ByVal host As String, ByVal port As Integer, ByVal protocol As String)
            Disconnect()
            Dim address As IPAddress = Nothing
            If Not IPAddress.TryParse(host, address) Then
                address = Dns.GetHostAddresses(host).First(Function(a) a.AddressFamily = AddressFamily.InterNetwork)
            End If
            Select Case protocol.ToUpperInvariant()
                Case "UDP"
                    _socket = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
                    _socket.EnableBroadcast = True
                Case "TCP"
                    _socket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
                Case Else
                    Throw New ArgumentException("Protocol not supported: " & protocol, "protocol")
            End Select
            _socket.Connect(New IPEndPoint(address, port))
        End Sub

        ''' <summary>
        ''' Sends the bytes; returns how many were sent.
        ''' </summary>
        Public Function Send(ByVal data As Byte()) As Integer
            If Not Connected Then Throw New InvalidOperationException("The socket is not connected")
            Return _socket.Send(data)
        End Function

        Public Sub Disconnect()
            If _socket IsNot Nothing Then
                _socket.Close()
                _socket = Nothing
            End If
        End Sub

    End Class

End Namespace
