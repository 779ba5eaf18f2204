using System;
using System.IO;
using System.Linq;
using RchRegisterSimulator;
using Xunit;

/// <summary>The RCH register driver (008) through its COM front (009), against a simulated register.</summary>
public class RegisterTests : IDisposable
{
    private readonly RchRegister register = new RchRegister();
    private readonly RenroVo.Com.RenroVo ecr = new RenroVo.Com.RenroVo();

    private void Connect(string model = "GLOBE")
    {
        int port = register.StartLan(0);
        Assert.True(ecr.InizializzaConnessioneLAN(model, false, "127.0.0.1", port.ToString()));
    }

    public void Dispose()
    {
        register.Stop();
    }

    [Fact]
    public void AReceiptIsPrintedAndTheNextOneHoldsOnlyItsOwnLines()
    {
        Connect();
        Assert.Contains("ECR_MODEL_GLOBE;", ecr.getListOfCRFModels());

        ecr.caricaSingolaRiga("=R1/$150/(ACQUA)");
        ecr.caricaSingolaRiga("=R2*2/$300/(PIZZA)");
        ecr.caricaSingolaRiga("=T1");
        Assert.True(ecr.StampaScontrino());
        ecr.caricaSingolaRiga("=R1/$250/(BIRRA)");
        ecr.caricaSingolaRiga("=T1");
        Assert.True(ecr.StampaScontrino());

        Assert.Equal(2, register.Receipts.Count);
        Assert.Equal(new[] { "=R1/$150/(ACQUA)", "=R2*2/$300/(PIZZA)", "=T1" }, register.Receipts[0].Lines);
        Assert.Equal(7.50m, register.Receipts[0].Total);
        Assert.Equal(new[] { "=R1/$250/(BIRRA)", "=T1" }, register.Receipts[1].Lines);
        Assert.Equal(0, ecr.getStatoECR());
    }

    [Fact]
    public void AReceiptWithNoLinesQueuedIsRefused()
    {
        Connect();

        Assert.False(ecr.StampaScontrino());
        Assert.Empty(register.Receipts);
    }

    [Fact]
    public void TheDailyClosureTotalsTheDaysReceipts()
    {
        Connect();
        ecr.caricaSingolaRiga("=R1/$1200/(MENU)");
        ecr.caricaSingolaRiga("=T1");
        Assert.True(ecr.StampaScontrino());

        Assert.True(ecr.ChiusuraFiscale());

        Closure closure = Assert.Single(register.Closures);
        Assert.Equal(1, closure.Receipts);
        Assert.Equal(12.00m, closure.Total);
    }

    [Fact]
    public void NoClosureWhileAReceiptIsOpenUntilItIsCancelled()
    {
        Connect();
        Assert.True(ecr.InviaRigaACRF("=R1/$100/(CAFFE)"));
        Assert.Equal(1, ecr.getStatoECR());

        Assert.False(ecr.ChiusuraFiscale());
        Assert.False(ecr.MostraRigheSuDisplay("BUONGIORNO", ""));
        Assert.Empty(register.Closures);

        Assert.True(ecr.AnnulloScontrinoAperto());
        Assert.Equal(0, ecr.getStatoECR());
        Assert.Empty(register.Receipts);
        Assert.True(ecr.ChiusuraFiscale());
    }

    [Fact]
    public void PluAreUploadedReadBackToAFileAndCleared()
    {
        Connect();
        Assert.True(ecr.accodaPLU("8001234567890", "ACQUA NATURALE 50CL BOTTIGLIA", 1.5));
        Assert.True(ecr.accodaPLU("12345", "PANINO", 12.3));
        Assert.True(ecr.aggiornaPLU());

        Assert.Equal(2, register.PluTable.Count);
        Plu water = register.PluTable["8001234567890"];
        Assert.Equal("ACQUA NATURALE 50CL ", water.Description + " ");
        Assert.Equal(1.50m, water.Price);
        Assert.Equal(12.30m, register.PluTable["0000000012345"].Price);
        Assert.Equal("R", register.KeyPosition.ToString());

        string file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        Assert.True(ecr.LeggiPLU(file));
        Assert.Equal(new[] { "0000000012345;+0000000;0000001230", "8001234567890;+0000000;0000000150" }, File.ReadAllLines(file));
        Assert.Equal("LETTURA COMPLETATA", register.Display[0]);

        Assert.True(ecr.cancellaTuttiPLU());
        Assert.Empty(register.PluTable);
    }

    [Fact]
    public void AnUploadWithNoPluQueuedIsRefused()
    {
        Connect();

        Assert.False(ecr.aggiornaPLU());
        Assert.DoesNotContain(register.Journal, c => c == "=C4");
    }

    [Fact]
    public void ASecondPluReadingHoldsOnlyTheTableOnce()
    {
        Connect();
        Assert.True(ecr.accodaPLU("12345", "PANINO", 12.3));
        Assert.True(ecr.aggiornaPLU());

        string first = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        string second = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        Assert.True(ecr.LeggiPLU(first));
        Assert.True(ecr.LeggiPLU(second));

        Assert.Equal(new[] { "0000000012345;+0000000;0000001230" }, File.ReadAllLines(first));
        Assert.Equal(new[] { "0000000012345;+0000000;0000001230" }, File.ReadAllLines(second));
    }

    [Fact]
    public void AModelWithoutPluTableRefusesThePluJobs()
    {
        Connect("PRINTF");
        ecr.accodaPLU("8001234567890", "ACQUA", 1.5);

        Assert.False(ecr.aggiornaPLU());
        Assert.False(ecr.LeggiPLU(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())));
        Assert.False(ecr.cancellaTuttiPLU());
        Assert.DoesNotContain(register.Journal, c => c.StartsWith(">>/?P/"));
    }

    [Fact]
    public void TwoRowsAreShownOnTheCustomerDisplay()
    {
        Connect();

        Assert.True(ecr.MostraRigheSuDisplay("TOTALE", "EUR 7,50"));

        Assert.Equal(new[] { "TOTALE".PadRight(20), "EUR 7,50".PadRight(20) }, register.Display);
    }

    [Fact]
    public void ARegisterThatGoesOfflineFailsTheReceiptWithNoConnection()
    {
        Connect();
        register.Stop();

        ecr.caricaSingolaRiga("=R1/$150/(ACQUA)");
        Assert.False(ecr.StampaScontrino());
        Assert.Equal(2, ecr.codeError());
        Assert.False(ecr.testStatoStampanteFiscale());
        Assert.Equal(-1, ecr.getStatoECR());
    }

    [Fact]
    public void NoRegisterListeningMeansNoConnection()
    {
        int port = register.StartLan(0);
        register.Stop();

        Assert.False(ecr.InizializzaConnessioneLAN("GLOBE", false, "127.0.0.1", port.ToString()));
    }

    [Fact]
    public void ARefusedReceiptLeavesTheQueueSoItIsKeyedAgainWithoutADouble()
    {
        Connect();
        register.PaperOut = true;
        ecr.caricaSingolaRiga("=R1/$150/(ACQUA)");
        ecr.caricaSingolaRiga("=T1");

        Assert.False(ecr.StampaScontrino());
        Assert.True(ecr.isCartaEsaurita());
        Assert.Equal(25, ecr.codeError());
        Assert.Empty(register.Receipts);

        register.PaperOut = false;
        ecr.ClearAllErrors();
        ecr.caricaSingolaRiga("=BAD");
        Assert.False(ecr.StampaScontrino());
        Assert.Equal(1, ecr.codeError());

        ecr.ClearAllErrors();
        ecr.caricaSingolaRiga("=R1/$150/(ACQUA)");
        ecr.caricaSingolaRiga("=T1");
        Assert.True(ecr.StampaScontrino());
        Assert.Equal(new[] { "=R1/$150/(ACQUA)", "=T1" }, Assert.Single(register.Receipts).Lines);
    }

    [Fact]
    public void TheRegisterIsReachedOverASerialLine()
    {
        string device = register.StartSerial();
        Environment.SetEnvironmentVariable("RCH_COM7", device);

        Assert.True(ecr.InizializzaConnessioneSerial("ZERO8", false, 7, 9600));
        Assert.True(ecr.MostraRigheSuDisplay("SERIALE", "OK"));
        Assert.Equal("SERIALE".PadRight(20), register.Display[0]);
        Assert.True(ecr.ChiudiConnessione());
    }
}
