using System;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Security.Cryptography.Xml;
using System.Xml;
using System.Xml.Linq;
using fatturaPA;
using Xunit;

// Every test here resets the one company database and the one static log path: run them one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class EsportaFilesFattureTests
{
    const string Ns = "http://www.fatturapa.gov.it/sdi/fatturapa/v1.1";

    static string Value(XElement parent, string path)
    {
        XElement e = parent;
        foreach (string name in path.Split('/'))
            e = e.Element(name);
        return e.Value;
    }

    static string[] Values(XElement parent, string path, string child)
    {
        XElement e = parent;
        foreach (string name in path.Split('/'))
            e = e.Element(name);
        return e.Parent.Elements(e.Name).Select(x => x.Element(child).Value).ToArray();
    }

    [Fact]
    public void TwoInvoicesBecomeTwoSignedFilesWithTheirHeaderLinesTotalsAndPayments()
    {
        FatturaPADatabase.NewCompany("RF01");
        int td01 = FatturaPADatabase.AddCausale("TD01");
        int company = FatturaPADatabase.AddCustomer("Cliente Uno Spa", false, "IT09876543210", "09876543210", "ABC123", "Via Verdi 2", "00184", "Roma", "RM", "Italia");
        int person = FatturaPADatabase.AddCustomer("Mario Rossi", true, "", "RSSMRA80A01F205X", "xyz789", "Corso Como 3", "20154", "Milano", "MI", "Italia");

        int first = FatturaPADatabase.AddInvoice(td01, company, "", new DateTime(2024, 3, 5), 15, 13.44m, null, null, null);
        FatturaPADatabase.AddLine(first, "800100", "Pizza margherita", 2, 10m, 10m, "10", "PZ");
        FatturaPADatabase.AddLine(first, "800200", "Acqua", 1, 2m, 22m, "22S", "BT");
        FatturaPADatabase.AddPayment(first, 5, 13.44m);

        int second = FatturaPADatabase.AddInvoice(td01, person, "B1", new DateTime(2024, 3, 6), 16, 33m, null, "ORD-7", "consegna al piano;CIG=Z1A2B3C4D5");
        FatturaPADatabase.AddLine(second, null, "Tavolo 4", 0, 0m, 10m, "10", "");
        FatturaPADatabase.AddLine(second, "800300", "Menu degustazione", 1, 30m, 10m, "10", "PZ");
        FatturaPADatabase.AddPayment(second, 1, 13m);
        FatturaPADatabase.AddPayment(second, 8, 20m);

        string dir = FatturaPADatabase.NewFolder();
        string keyName = "BrineRoTest" + Guid.NewGuid().ToString("N");
        bool exported = false;
        var boxes = FatturaPADatabase.DismissingMessageBoxes(() =>
            exported = new FatturaElettronica().EsportaFilesFatture(FatturaPADatabase.OleDbConnectionString, first + ";" + second, dir, keyName));

        Assert.True(exported);
        Assert.Empty(boxes);
        string firstFile = Path.Combine(dir, "IT01234567890_00015.xml");
        string secondFile = Path.Combine(dir, "IT01234567890_00016.xml");
        Assert.Equal(new[] { firstFile, secondFile }, Directory.GetFiles(dir, "*.xml").OrderBy(f => f).ToArray());

        XElement root = XDocument.Load(firstFile).Root;
        Assert.Equal(XName.Get("FatturaElettronica", Ns), root.Name);
        Assert.Equal("1.1", (string)root.Attribute("versione"));
        XElement header = root.Element("FatturaElettronicaHeader");
        Assert.Equal("IT", Value(header, "DatiTrasmissione/IdTrasmittente/IdPaese"));
        Assert.Equal("01234567890", Value(header, "DatiTrasmissione/IdTrasmittente/IdCodice"));
        Assert.Equal("2024-15", Value(header, "DatiTrasmissione/ProgressivoInvio"));
        Assert.Equal("SDI11", Value(header, "DatiTrasmissione/FormatoTrasmissione"));
        Assert.Equal("ABC123", Value(header, "DatiTrasmissione/CodiceDestinatario"));
        Assert.Equal("01234567890", Value(header, "CedentePrestatore/DatiAnagrafici/IdFiscaleIVA/IdCodice"));
        Assert.Equal("TRATTORIA PROVA SRL", Value(header, "CedentePrestatore/DatiAnagrafici/Anagrafica/Denominazione"));
        Assert.Equal("RF01", Value(header, "CedentePrestatore/DatiAnagrafici/RegimeFiscale"));
        Assert.Equal("MILANO", Value(header, "CedentePrestatore/Sede/Comune"));
        Assert.Equal("09876543210", Value(header, "CessionarioCommittente/DatiAnagrafici/IdFiscaleIVA/IdCodice"));
        Assert.Equal("VIA VERDI 2", Value(header, "CessionarioCommittente/Sede/Indirizzo"));
        Assert.Equal("IT", Value(header, "CessionarioCommittente/Sede/Nazione"));
        XElement body = root.Element("FatturaElettronicaBody");
        Assert.Equal("TD01", Value(body, "DatiGenerali/DatiGeneraliDocumento/TipoDocumento"));
        Assert.Equal("EUR", Value(body, "DatiGenerali/DatiGeneraliDocumento/Divisa"));
        Assert.Equal("2024-03-05", Value(body, "DatiGenerali/DatiGeneraliDocumento/Data"));
        Assert.Equal("13.44", Value(body, "DatiGenerali/DatiGeneraliDocumento/ImportoTotaleDocumento"));
        Assert.Null(body.Element("DatiGenerali").Element("DatiOrdineAcquisto"));
        Assert.Equal(new[] { "PIZZA MARGHERITA", "ACQUA" }, Values(body, "DatiBeniServizi/DettaglioLinee", "Descrizione"));
        Assert.Equal(new[] { "2.00", "1.00" }, Values(body, "DatiBeniServizi/DettaglioLinee", "Quantita"));
        Assert.Equal(new[] { "5.00", "2.00" }, Values(body, "DatiBeniServizi/DettaglioLinee", "PrezzoUnitario"));
        Assert.Equal(new[] { "10.00", "22.00" }, Values(body, "DatiBeniServizi/DatiRiepilogo", "AliquotaIVA"));
        Assert.Equal(new[] { "10.00", "2.00" }, Values(body, "DatiBeniServizi/DatiRiepilogo", "ImponibileImporto"));
        Assert.Equal(new[] { "1.00", "0.44" }, Values(body, "DatiBeniServizi/DatiRiepilogo", "Imposta"));
        Assert.Equal(new[] { "I", "S" }, Values(body, "DatiBeniServizi/DatiRiepilogo", "EsigibilitaIVA"));
        Assert.Equal("TP02", Value(body, "DatiPagamento/CondizioniPagamento"));
        Assert.Equal(new[] { "MP05" }, Values(body, "DatiPagamento/DettaglioPagamento", "ModalitaPagamento"));

        root = XDocument.Load(secondFile).Root;
        header = root.Element("FatturaElettronicaHeader");
        body = root.Element("FatturaElettronicaBody");
        Assert.Equal("B1-24-16", Value(header, "DatiTrasmissione/ProgressivoInvio"));
        Assert.Equal("XYZ789", Value(header, "DatiTrasmissione/CodiceDestinatario"));
        Assert.Equal("RSSMRA80A01F205X", Value(header, "CessionarioCommittente/DatiAnagrafici/CodiceFiscale"));
        Assert.Null(header.Element("CessionarioCommittente").Element("DatiAnagrafici").Element("IdFiscaleIVA"));
        Assert.Equal("ORD-7", Value(body, "DatiGenerali/DatiOrdineAcquisto/IdDocumento"));
        Assert.Equal("Z1A2B3C4D5", Value(body, "DatiGenerali/DatiOrdineAcquisto/CodiceCIG"));
        Assert.Equal(new[] { "2" }, Values(body, "DatiBeniServizi/DettaglioLinee", "NumeroLinea"));
        Assert.Equal("33.00", Value(body, "DatiGenerali/DatiGeneraliDocumento/ImportoTotaleDocumento"));
        Assert.Equal("TP01", Value(body, "DatiPagamento/CondizioniPagamento"));
        Assert.Equal(new[] { "MP01", "MP08" }, Values(body, "DatiPagamento/DettaglioPagamento", "ModalitaPagamento"));
        Assert.Equal(new[] { "13.00", "20.00" }, Values(body, "DatiPagamento/DettaglioPagamento", "ImportoPagamento"));

        // Signed with the key of the named container: the signature holds, and fails once a value is altered.
        var key = new RSACryptoServiceProvider(new CspParameters { KeyContainerName = keyName });
        try
        {
            foreach (string file in new[] { firstFile, secondFile })
            {
                var doc = new XmlDocument { PreserveWhitespace = true };
                doc.Load(file);
                var signed = new SignedXml(doc);
                signed.LoadXml((XmlElement)doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)[0]);
                Assert.True(signed.CheckSignature(key));
            }
            var altered = new XmlDocument { PreserveWhitespace = true };
            altered.Load(firstFile);
            altered.GetElementsByTagName("ImportoTotaleDocumento")[0].InnerText = "1.00";
            var check = new SignedXml(altered);
            check.LoadXml((XmlElement)altered.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)[0]);
            Assert.False(check.CheckSignature(key));
        }
        finally
        {
            key.PersistKeyInCsp = false;
            key.Clear();
        }
    }

    [Fact]
    public void AThousandPiecesAnOrderReferenceAndACigOfTheirFullLengthAreExported()
    {
        FatturaPADatabase.NewCompany("RF01");
        int td01 = FatturaPADatabase.AddCausale("TD01");
        int company = FatturaPADatabase.AddCustomer("Cliente Uno Spa", false, "IT09876543210", "09876543210", "ABC123", "Via Verdi 2", "00184", "Roma", "RM", "Italia");
        int invoice = FatturaPADatabase.AddInvoice(td01, company, "", new DateTime(2024, 3, 7), 17, 550m, null, "ORD-2024-00000000001", "CIG=ABCDE12345FGHIJ");
        FatturaPADatabase.AddLine(invoice, "800400", "Grissini", 1000, 500m, 10m, "10", "PZ");
        FatturaPADatabase.AddPayment(invoice, 5, 550m);
        string dir = FatturaPADatabase.NewFolder();

        bool exported = false;
        var boxes = FatturaPADatabase.DismissingMessageBoxes(() =>
            exported = new FatturaElettronica().EsportaFilesFatture(FatturaPADatabase.OleDbConnectionString, invoice.ToString(), dir, ""));

        Assert.True(exported);
        Assert.Empty(boxes);
        XElement body = XDocument.Load(Path.Combine(dir, "IT01234567890_00017.xml")).Root.Element("FatturaElettronicaBody");
        Assert.Equal(new[] { "1000.00" }, Values(body, "DatiBeniServizi/DettaglioLinee", "Quantita"));
        Assert.Equal("ORD-2024-00000000001", Value(body, "DatiGenerali/DatiOrdineAcquisto/IdDocumento"));
        Assert.Equal("ABCDE12345FGHIJ", Value(body, "DatiGenerali/DatiOrdineAcquisto/CodiceCIG"));
    }

    [Fact]
    public void ACustomerWithoutAddressStopsTheExportWithTheAddressMessage()
    {
        FatturaPADatabase.NewCompany("RF01");
        int td01 = FatturaPADatabase.AddCausale("TD01");
        int company = FatturaPADatabase.AddCustomer("Cliente Uno Spa", false, "IT09876543210", "09876543210", "ABC123", "", "00184", "Roma", "RM", "Italia");
        int invoice = FatturaPADatabase.AddInvoice(td01, company, "", new DateTime(2024, 3, 9), 19, 11m, null, null, null);
        FatturaPADatabase.AddLine(invoice, "800100", "Pizza margherita", 2, 10m, 10m, "10", "PZ");
        FatturaPADatabase.AddPayment(invoice, 5, 11m);
        string dir = FatturaPADatabase.NewFolder();

        bool exported = true;
        var boxes = FatturaPADatabase.DismissingMessageBoxes(() =>
            exported = new FatturaElettronica().EsportaFilesFatture(FatturaPADatabase.OleDbConnectionString, invoice.ToString(), dir, ""));

        Assert.False(exported);
        Assert.Single(boxes);
        Assert.Contains("Verificare l'indirizzo del cliente", boxes[0]);
        Assert.EndsWith("Errore nella fattura: 2024/19", boxes[0]);
        Assert.Empty(Directory.GetFiles(dir, "*.xml"));
    }

    [Fact]
    public void AWrongTaxRegimeStopsTheExportWithTheSettingsMessageAndTheInvoiceReference()
    {
        FatturaPADatabase.NewCompany("RF99");
        int td01 = FatturaPADatabase.AddCausale("TD01");
        int company = FatturaPADatabase.AddCustomer("Cliente Uno Spa", false, "IT09876543210", "09876543210", "ABC123", "Via Verdi 2", "00184", "Roma", "RM", "Italia");
        int invoice = FatturaPADatabase.AddInvoice(td01, company, "B1", new DateTime(2024, 3, 6), 16, 11m, null, null, null);
        FatturaPADatabase.AddLine(invoice, "800100", "Pizza margherita", 2, 10m, 10m, "10", "PZ");
        FatturaPADatabase.AddPayment(invoice, 5, 11m);
        string dir = FatturaPADatabase.NewFolder();

        bool exported = true;
        var boxes = FatturaPADatabase.DismissingMessageBoxes(() =>
            exported = new FatturaElettronica().EsportaFilesFatture(FatturaPADatabase.OleDbConnectionString, invoice.ToString(), dir, ""));

        Assert.False(exported);
        Assert.Equal(new[] { "Controllare il regime fiscale inserito in Impostazioni->Azienda\n\rErrore nella fattura: B1/2024/16" }, boxes);
        Assert.Empty(Directory.GetFiles(dir, "*.xml"));
    }

    [Fact]
    public void AServerThatCannotBeReachedGivesConnectionFailed()
    {
        string dir = FatturaPADatabase.NewFolder();
        bool exported = true;
        var boxes = FatturaPADatabase.DismissingMessageBoxes(() =>
            exported = new FatturaElettronica().EsportaFilesFatture("Provider=SQLOLEDB;Data Source=127.0.0.1,1;Initial Catalog=FatturaPA;User ID=sa;Password=sa;Connect Timeout=2", "1", dir, ""));

        Assert.False(exported);
        Assert.Equal(new[] { "Connessione fallita" }, boxes);
        Assert.Contains("Errore di connessione", File.ReadAllText(Path.Combine(dir, "FatturaPa.log")));
    }
}
