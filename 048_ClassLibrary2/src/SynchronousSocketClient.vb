Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.IO
Public Class SynchronousSocketClient

    Public risposta As String

    Public Function StartClient(ByVal IPAddr As String, ByVal ref As License2bit)
        ' Data buffer for incoming data.
        Dim bytes(1024) As Byte
        Dim i As Integer = 0
        ' Connect to a remote device.
        Try
            ' Establish the remote endpoint for the socket.
            ' This uses port 11000 on the given address.
            Dim hostAddress As IPAddress = IPAddress.Parse(IPAddr)
            Dim remoteEP As New IPEndPoint(hostAddress, 11000)
            ' Create a TCP/IP  socket.
            Dim sender As New Socket(AddressFamily.InterNetwork, _
                SocketType.Stream, ProtocolType.Tcp)
            ' Connect the socket to the remote endpoint. Catch any errors.
            Do
                Try
                    sender.Connect(remoteEP)
                    ControlloInterfacciaUtente._socketClt = sender
                    Exit Do
                Catch ae As ArgumentNullException
                    Exit Do
                Catch se As SocketException
                    If i < 3 Then
                        i = i + 1
                    Else
                        ref.errore()
                        Return False
                    End If
                Catch e As Exception
                    Return False
                End Try
            Loop
        Catch e As Exception
            Console.WriteLine(e.ToString())
        End Try
        Return True
    End Function
    Public Function sendData(ByVal _socket As Socket, ByVal ref As License2bit) As String
        ' Data buffer for incoming data.
        Dim bytes(1024) As Byte
        ' Encode the data string into a byte array.
        Dim msg As Byte() = Encoding.ASCII.GetBytes(ControlloInterfacciaUtente.dati + "<EOF>")
        Crypto.Encrypt(ControlloInterfacciaUtente.passPhrase, msg)
        Try
            ' Send the data through the socket.
            Dim bytesSent As Integer = _socket.Send(msg)
            ' Receive the response from the remote device.
            Dim bytesRec As Integer = _socket.Receive(bytes)
            risposta = Encoding.ASCII.GetString(bytes, 0, bytesRec)
            If risposta = "ERROR" Then
                ref.errore()
            End If
            ' Release the socket.
            _socket.Shutdown(SocketShutdown.Both)
            _socket.Close()
        Catch e As Exception
            ref.errore()
            Return "ERROR"
        End Try
        Return risposta
    End Function

    Public Function getRisposta() As String
        Return risposta
    End Function

    Public Shared Sub Main()
        Environment.ExitCode = Main(Environment.GetCommandLineArgs())
    End Sub

    Public Shared Function Main(ByVal args As String()) As Integer
        Return 0
    End Function

End Class
