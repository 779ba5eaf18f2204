using System;
using System.Data;
using System.Linq;
using UPBClient;
using UPBSimpleClient;
using Xunit;

// The terminal stand-in keeps every voucher of the test process: each test uses its own serials.
public class BuoniPastoTests
{
    const string FormatMessage = "Formato della ricevuta di validazione non valida. La validazione verrà annullata";

    [Fact]
    public void TwoVouchersAreReadTotalledAndBurned()
    {
        var buoni = new BuoniPasto("42", "7");
        Assert.Equal(5.29m, buoni.ReadNew("2000000000100529"));
        Assert.Equal(8m, buoni.ReadNew("2000000000200800"));
        Assert.Equal(13.29m, buoni.TotalNow());

        var burned = buoni.BurnAll();

        Assert.Empty(buoni.ListaCodici);
        Assert.Equal(new[] { "2000000000100529", "2000000000200800" }, burned.Select(r => r.Code));
        Assert.Equal(new[] { 5.29m, 8m }, burned.Select(r => r.Amount));
        Assert.All(burned, r => Assert.Contains("BRUCIATO", r.Response));
        Assert.Contains("IMPORTO EUR 8,00", burned[1].Response);
    }

    [Fact]
    public void ARemovedVoucherLeavesTotalAndBurn()
    {
        var buoni = new BuoniPasto("43", "7");
        buoni.ReadNew("2000000000300529");
        buoni.ReadNew("2000000000400700");

        buoni.RemoveCode("2000000000300529");

        Assert.Equal(7m, buoni.TotalNow());
        Assert.Equal("2000000000400700", buoni.BurnAll().Single().Code);
    }

    [Fact]
    public void CancellingAllFreesThePendingVouchers()
    {
        var buoni = new BuoniPasto("44", "7");
        buoni.ReadNew("2000000000500450");
        buoni.ReadNew("2000000000600300");

        buoni.AnnullaAll();

        Assert.Empty(buoni.ListaCodici);
        var again = new BuoniPasto("45", "7");
        Assert.Equal(4.5m, again.ReadNew("2000000000500450"));
        Assert.Equal(3m, again.ReadNew("2000000000600300"));
        again.AnnullaAll();
    }

    [Fact]
    public void ADuplicateCodeIsRefusedInTheSessionAndByTheTerminalOnceBurned()
    {
        var buoni = new BuoniPasto("46", "7");
        buoni.ReadNew("2000000000700650");

        Assert.Throws<DuplicateNameException>(() => buoni.ReadNew("2000000000700650"));
        Assert.Single(buoni.ListaCodici);

        buoni.BurnAll();
        var next = new BuoniPasto("47", "7");
        Assert.Equal(FormatMessage, Assert.Throws<Exception>(() => next.ReadNew("2000000000700650")).Message);
        Assert.Empty(next.ListaCodici);
    }

    [Fact]
    public void AReplyWithoutAmountCancelsAndGivesTheMessage()
    {
        var buoni = new BuoniPasto("48", "7");

        var ex = Assert.Throws<Exception>(() => buoni.ReadNew("NON-UN-BUONO"));

        Assert.Equal(FormatMessage, ex.Message);
        Assert.Empty(buoni.ListaCodici);
        Assert.Equal(0m, buoni.TotalNow());
    }

    [Fact]
    public void AVoucherTheTerminalNoLongerHoldsBurnsWithoutResponse()
    {
        var buoni = new BuoniPasto("49", "7");
        buoni.ReadNew("2000000000800900");
        var read = buoni.ListaCodici[0];
        var upb = new UPB();
        upb.Bruciatura(0, read.InElement, read.OutElement);
        upb.Close();

        var burned = buoni.BurnAll().Single();

        Assert.Equal(9m, burned.Amount);
        Assert.Null(burned.Response);
    }
}
