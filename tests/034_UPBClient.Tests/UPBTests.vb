Imports System.Text
Imports UPBClient
Imports UPBClient.NCRCLient
Imports Xunit

' The terminal stand-in keeps every voucher of the test process: each test uses its own serials.
Public Class UPBTests

    Private Shared Function Text(ByVal a As Byte()) As String
        Return Encoding.ASCII.GetString(a).TrimEnd(ChrW(0))
    End Function

    Private Shared Function HasTlv(ByVal reply As Byte(), ByVal type As Byte, ByVal data As String) As Boolean
        Dim tlv As New List(Of Byte) From {&H1F, &H81, type, CByte(data.Length)}
        tlv.AddRange(Encoding.ASCII.GetBytes(data))
        Return Encoding.Default.GetString(reply).Contains(Encoding.Default.GetString(tlv.ToArray()))
    End Function

    <Fact>
    Public Sub ValidateThenConfirmBurnsTheVoucherAndReturnsItsReceipt()
        Dim upb As New UPB()
        Dim pIn As tcNCRUPBUVData_v2, pOut As tcNCRUPBUVResult_v2
        Dim reply = upb.Validazione("1000000000100529", "42", "1234567", "123", pIn, pOut)

        Assert.True(HasTlv(reply, &H6, "529"))
        Assert.Equal(New Byte() {&H1F, &H81, 0, 16}, pIn.xData.Buffer.Take(4).ToArray())
        Assert.Equal(20, pIn.xData.Bytes)
        Assert.Equal("00000123", Text(pIn.szCashier))
        Assert.Equal("00000042", Text(pIn.szReceiptNumber))
        Assert.Equal("34567", Text(pIn.transNumber))

        Dim receipt = upb.Bruciatura(1)
        upb.Close()
        Assert.Contains("CODICE 1000000000100529", receipt)
        Assert.Contains("CASSIERE 00000123 SCONTRINO 00000042", receipt)
        Assert.Contains("BRUCIATO", receipt)
    End Sub

    <Fact>
    Public Sub CancelFreesTheVoucherWhileAPendingOrBurnedOneIsRefused()
        Dim upb As New UPB()
        Assert.True(HasTlv(upb.Validazione("1000000000200800", "1", "1"), &H6, "800"))
        Assert.Contains("ANNULLATO", upb.Bruciatura(0))

        Assert.True(HasTlv(upb.Validazione("1000000000200800", "1", "2"), &H6, "800"))
        Dim other As New UPB()
        Assert.True(HasTlv(other.Validazione("1000000000200800", "1", "1"), &H20, "GETTONE GIA' UTILIZZATO"))
        other.Close()
        Assert.Contains("BRUCIATO", upb.Bruciatura(1))
        Assert.True(HasTlv(upb.Validazione("1000000000200800", "1", "3"), &H20, "GETTONE GIA' UTILIZZATO"))
        upb.Close()
    End Sub

    <Fact>
    Public Sub AValidationIsConfirmedOnceFromAnotherSessionWithItsStructures()
        Dim first As New UPB()
        Dim pIn As tcNCRUPBUVData_v2, pOut As tcNCRUPBUVResult_v2
        first.Validazione("1000000000300350", "9", "1", , pIn, pOut)
        first.Close()

        Dim second As New UPB()
        Assert.Contains("IMPORTO EUR 3,50", second.Bruciatura(1, pIn, pOut))
        Assert.Null(second.Bruciatura(1, pIn, pOut))
        second.Close()
    End Sub

    <Fact>
    Public Sub ACodeNotOfTheVoucherFormIsAnsweredNotValid()
        Dim upb As New UPB()
        Assert.True(HasTlv(upb.Validazione("ABC", "1", "1"), &H1B, "GETTONE NON VALIDO"))
        Assert.True(HasTlv(upb.Validazione("1000000000400000", "1", "2"), &H1B, "GETTONE NON VALIDO"))
        upb.Close()
    End Sub

    <Fact>
    Public Sub ATerminalFailureThrowsItsDescription()
        Dim upb As New UPB()
        Dim ex = Assert.Throws(Of Exception)(Sub() upb.Validazione("", "1", "1"))
        upb.Close()
        Assert.Equal("CODICE BUONO MANCANTE", ex.Message.TrimEnd(ChrW(0)))
    End Sub

    <Fact>
    Public Sub TheTicketIsEncodedAsTagLengthAndAscii()
        Dim upb As New UPB()
        upb.Close()
        Assert.Equal(New Byte() {&H1F, &H81, 0, 4, 49, 50, 51, 52}, upb.Ticket2BerEncoding("1234"))
        Assert.Null(upb.Ticket2BerEncoding(New String("9"c, 256)))
    End Sub
End Class
