Imports System.Drawing
Imports Xunit

Public Class CryptoUtilsTests

    <Fact>
    Public Sub EnCryptEx_IsHexAndTheSameEveryTime_AndDeCryptExGivesTheTextBack()
        Dim cifrato As String = Due_CryptoUtils.EnCryptEx("password1", Due_CryptoUtils.key)
        Assert.Matches("^[0-9A-F]+$", cifrato)
        Assert.Equal(cifrato, Due_CryptoUtils.EnCryptEx("password1", Due_CryptoUtils.key))
        Assert.NotEqual(cifrato, Due_CryptoUtils.EnCryptEx("password2", Due_CryptoUtils.key))
        Assert.Equal("password1", Due_CryptoUtils.DeCryptEx(cifrato, Due_CryptoUtils.key))
    End Sub

    <Fact>
    Public Sub ShortTexts_ArePaddedAndComeBackWithoutThePadding()
        Dim cifrato As String = Due_CryptoUtils.EnCryptEx("12", Due_CryptoUtils.key)
        Assert.Equal("12", Due_CryptoUtils.DeCryptEx(cifrato, Due_CryptoUtils.key))
        ' an empty stored password reads as empty
        Assert.Equal("", Due_CryptoUtils.DeCryptEx("", Due_CryptoUtils.key))
    End Sub

    <Fact>
    Public Sub AnotherKey_DoesNotGiveTheTextBack()
        Dim cifrato As String = Due_CryptoUtils.EnCryptEx("password1", Due_CryptoUtils.key)
        Assert.NotEqual("password1", Due_CryptoUtils.DeCryptEx(cifrato, New Byte() {1, 2, 3, 4, 5}))
    End Sub

    <Fact>
    Public Sub Cypher_DoCdGivesBackWhatStretchPacked()
        Dim cypher As New Due_Cypher
        cypher.Text = "Password1 Mario"
        cypher.Stretch()
        Assert.NotEqual("Password1 Mario", cypher.Text)
        cypher.DoCd()
        Assert.Equal("Password1 Mario", cypher.Text)
    End Sub

    <Fact>
    Public Sub ToRGB_ReadsTheColourAsBlueGreenRed()
        Dim colore As Color = Due_ConversionUtils.ToRGB(&H102030)
        Assert.Equal(New Integer() {&H30, &H20, &H10}, New Integer() {colore.R, colore.G, colore.B})
    End Sub

End Class
