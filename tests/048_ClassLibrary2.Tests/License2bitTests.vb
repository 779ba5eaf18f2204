Imports System.Text
Imports ClassLibrary2
Imports Xunit
Imports Server = LicenseSocketServer.LicenseSocketServer

' The licence server stand-in listens where the client calls, 127.0.0.1:11000, and refuses every request.
Public Class License2bitTests

    Private Shared Function Started(ByRef errors As Integer) As License2bit
        Dim client As New License2bit
        Dim counter As New ErrorCounter
        AddHandler client.errorEvent, AddressOf counter.Count
        client.StartClient("EG440", "127.0.0.1")
        errors = counter.Errors
        Return client
    End Function

    Private Class ErrorCounter
        Public Errors As Integer
        Public Sub Count()
            Errors += 1
        End Sub
    End Class

    <Fact>
    Public Sub TheFirstLicenceCheckIsRefusedAndRaisesTheErrorEvent()
        Using server As New Server(11000)
            Dim errors As Integer
            Started(errors)
            Assert.Equal(1, errors)
            Assert.Equal({"GETLICENSE_EG440"}, server.Requests)
        End Using
    End Sub

    <Fact>
    Public Sub EveryQueryOfARefusedClientIsAnsweredWithTheRefusal()
        Using server As New Server(11000)
            Dim client As New License2bit
            Dim counter As New ErrorCounter
            AddHandler client.errorEvent, AddressOf counter.Count
            client.StartClient("J4201", "127.0.0.1")

            Assert.False(client.getModuloState(3))
            Assert.Equal("ERROR", client.getLicenseDate())
            Assert.Equal("ERROR", client.getSerialNumber())
            Assert.Equal("ERROR", client.getCustomerName())
            Assert.Equal("ERROR", client.getParameter(2))
            client.releaseLicenza()

            Assert.Equal({"GETLICENSE_J4201", "PAR_J4201_3", "LICENSEDATE_0", "SERIAL_0", "LICENSENAME_0", "GETPARAM_J4201_2", "RELEASELICENSE_J4201"}, server.Requests)
            Assert.Equal(7, counter.Errors)
        End Using
    End Sub

    <Fact>
    Public Sub AServerThatCannotBeReachedRaisesTheErrorEvent()
        Dim errors As Integer
        Started(errors)
        Assert.True(errors >= 1)
    End Sub

    <Fact>
    Public Sub DataEncryptedWithAPassphraseDecryptsOnlyWithIt()
        Dim plain = Encoding.ASCII.GetBytes("GETLICENSE_EG440<EOF>")
        Dim secret = Crypto.Encrypt("chiave", plain)

        Assert.Equal(24, secret.Length)
        Assert.NotEqual(plain, secret.Take(plain.Length).ToArray())
        Assert.Equal(plain, Crypto.Decrypt("chiave", secret))
        Dim ex = Assert.Throws(Of SystemException)(Function() Crypto.Decrypt("altra", secret))
        Assert.Contains("CryptDecrypt failed", ex.Message)
    End Sub

End Class
