Imports Xunit

<Collection("Handheld")>
Public Class LoginTests

    Public Sub New()
        Handheld.EnsureSynchronized()
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsRefusedAndTheRightOneLetsTheWaiterIn()
        Assert.Equal(0, Handheld.TestPassword(Handheld.Cameriere, "1111"))
        Assert.Equal(6001, Handheld.TestPassword(Handheld.Cameriere, Handheld.Password))
    End Sub

    <Fact>
    Public Sub TwoWaitersOfTheSameNameEachEnterWithTheirOwnPassword()
        ' two waiters called Paolo in the handheld's user list, each with a password of his own
        Dim chiave As Byte() = EasyPDA_Utils.Due_CryptoUtils.key
        Handheld.LocalScalar("DELETE FROM tabUtenti WHERE idUtente IN (6002, 6003)")
        Handheld.LocalScalar("INSERT INTO tabUtenti (idUtente, Nome, Pwd, Gruppo) VALUES (6002, 'Paolo', '" & EasyPDA_Utils.Due_CryptoUtils.EnCryptEx("1111", chiave) & "', 6001)")
        Handheld.LocalScalar("INSERT INTO tabUtenti (idUtente, Nome, Pwd, Gruppo) VALUES (6003, 'Paolo', '" & EasyPDA_Utils.Due_CryptoUtils.EnCryptEx("2222", chiave) & "', 6001)")
        Try
            Assert.Equal(6002, Handheld.TestPassword("Paolo", "1111"))
            Assert.Equal(6003, Handheld.TestPassword("Paolo", "2222"))
        Finally
            Handheld.LocalScalar("DELETE FROM tabUtenti WHERE idUtente IN (6002, 6003)")
        End Try
    End Sub

End Class
