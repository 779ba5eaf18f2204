using System.Collections;
using EscPosManager;
using EscPosManager.Entities;
using Xunit;

public class PrinterCheckTests
{
    private static TestPolicy Policy(params EthernetPrinter[] printers)
    {
        TestPolicy policy = new TestPolicy();
        policy.Printer = new ArrayList(printers);
        return policy;
    }

    private static EthernetPrinter Printer(string name, int port)
    {
        EthernetPrinter printer = new EthernetPrinter();
        printer.Name = name;
        printer.IP = "127.0.0.1";
        printer.Port = port.ToString();
        return printer;
    }

    [Theory]
    [InlineData(18, true, false, -1)]
    [InlineData(30, true, false, 30)]
    [InlineData(126, false, false, 126)]
    [InlineData(114, false, false, 114)]
    [InlineData(60, false, false, 60)]
    [InlineData(48, false, true, 48)]
    [InlineData(7, false, true, 7)]
    public void CheckStatusMapsThePrintersStatusByte(byte reply, bool available, bool permanent, short code)
    {
        using (FakeEscPosPrinter fake = new FakeEscPosPrinter())
        {
            fake.StatusByte = reply;
            ArrayList result = new Manager().checkStatus(Policy(Printer("cassa", fake.Port)));

            Status status = Assert.IsType<Status>(Assert.Single(result));
            Assert.Equal("cassa", status.PrinterName);
            Assert.Equal(available, status.IsAvailable);
            Assert.Equal(permanent, status.IsInPermanentError);
            Assert.Equal(code, status.ErrorCode);
        }
    }

    [Fact]
    public void AReadyReplyAfterAFaultOnAnEarlierAttemptLeavesNoErrorCode()
    {
        using (FakeEscPosPrinter fake = new FakeEscPosPrinter())
        {
            fake.EarlyStatusBytes.Enqueue(114);
            TestPolicy policy = Policy(Printer("cassa", fake.Port));
            policy.RetriesNumber = 1;

            Status status = (Status)Assert.Single(new Manager().checkStatus(policy));

            Assert.Equal(2, fake.StatusQueries);
            Assert.True(status.IsAvailable);
            Assert.False(status.IsInPermanentError);
            Assert.Equal(-1, status.ErrorCode);
            Assert.Equal("", status.ErrorMessage);
        }
    }

    [Fact]
    public void APrinterNobodyAnswersForIsReportedOfflineAfterItsRetries()
    {
        TestPolicy policy = Policy(Printer("spenta", FakeEscPosPrinter.DeadPort()));
        policy.RetriesNumber = 1;

        Status status = (Status)Assert.Single(SafeManager.getManager().checkStatus(policy));

        Assert.False(status.IsAvailable);
        Assert.True(status.IsInPermanentError);
        Assert.Equal(48, status.ErrorCode);
    }

    [Fact]
    public void TheFirstPrinterThatAnswersReadyIsChosenPastDeadAndFaultyOnes()
    {
        using (FakeEscPosPrinter noPaper = new FakeEscPosPrinter())
        using (FakeEscPosPrinter live = new FakeEscPosPrinter())
        {
            noPaper.StatusByte = 126;
            EthernetPrinter chosen = new Manager().returnFirstAvailablePrinter(Policy(
                Printer("spenta", FakeEscPosPrinter.DeadPort()), Printer("senza carta", noPaper.Port), Printer("bar", live.Port)));

            Assert.NotNull(chosen);
            Assert.Equal("bar", chosen.Name);
        }
    }

    [Fact]
    public void APrinterThatResetsTheConnectionIsNotChosen()
    {
        using (FakeEscPosPrinter reset = new FakeEscPosPrinter())
        {
            reset.ResetConnections = true;
            TestPolicy policy = Policy(Printer("reset", reset.Port));
            policy.RetriesNumber = 20;

            Assert.Null(new Manager().returnFirstAvailablePrinter(policy));
        }
    }

    [Fact]
    public void APrinterThatResetsTheConnectionAlwaysGetsAStatus()
    {
        using (FakeEscPosPrinter reset = new FakeEscPosPrinter())
        {
            reset.ResetConnections = true;
            for (int i = 0; i < 40; i++)
            {
                Status status = (Status)Assert.Single(new Manager().checkStatus(Policy(Printer("reset", reset.Port))));
                Assert.False(status.IsAvailable);
            }
        }
    }

    [Fact]
    public void NoPrinterIsChosenWhenNoneAnswersReady()
    {
        using (FakeEscPosPrinter cover = new FakeEscPosPrinter())
        {
            cover.StatusByte = 114;
            Assert.Null(new Manager().returnFirstAvailablePrinter(Policy(
                Printer("spenta", FakeEscPosPrinter.DeadPort()), Printer("coperchio", cover.Port))));
        }
    }
}
