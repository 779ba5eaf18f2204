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

End Class
