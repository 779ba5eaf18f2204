using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Log;

// The company database FatturaPA (030_BrineRo/src/FatturaPA.schema.sql) on the SQL Server stand-in that CI starts;
// DUE_SQLSERVER holds its address ("127.0.0.1,port"). Each test starts from a company and two customers.
static class FatturaPADatabase
{
    static string Server
    {
        get
        {
            var s = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
            if (string.IsNullOrEmpty(s)) throw new InvalidOperationException("DUE_SQLSERVER is not set: start stubs/SqlServer and set it (see README)");
            return s;
        }
    }

    // What the program hands the export: an OLE DB connection string to the company database.
    public static string OleDbConnectionString
    {
        get { return "Provider=SQLOLEDB;Data Source=" + Server + ";Initial Catalog=FatturaPA;User ID=sa;Password=sa"; }
    }

    public static object Sql(string sql, params object[] values)
    {
        using (var cn = new SqlConnection("Data Source=" + Server + ";Initial Catalog=FatturaPA;User ID=sa;Password=sa"))
        using (var cmd = new SqlCommand(sql, cn))
        {
            cn.Open();
            for (int i = 0; i < values.Length; i++)
                cmd.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
            return cmd.ExecuteScalar();
        }
    }

    // Company "Trattoria Prova" (VAT IT01234567890, tax code 01234567890, province MI of Italy, currency Euro) with
    // the given tax regime; customer 1 a company in Rome (office code ABC123), customer 2 a person (tax code only).
    public static void NewCompany(string regimeFiscale)
    {
        foreach (var table in new[] { "tabScadenzePagamenti", "tabDettaglioFatture", "tabTestateFatture", "tabClienti", "tabAliquoteIva",
                                      "tabCausali", "tabValute", "tabProvince", "tabStati", "tabImpostazioni" })
            Sql("DELETE FROM " + table);
        var settings = new Dictionary<string, string>
        {
            { "RagioneSociale", "Trattoria Prova Srl" }, { "PartitaIva", "IT01234567890" }, { "CodiceFiscale", "01234567890" },
            { "CodiceRegimeFiscale", regimeFiscale }, { "Indirizzo", "Via Roma 1" }, { "CAP", "20121" }, { "Citta", "Milano" },
            { "Provincia", "MI" }, { "ValutaAziendale", "Euro" }
        };
        foreach (var s in settings)
            Sql("INSERT INTO tabImpostazioni (Descrizione, Valore) VALUES (@p0, @p1)", s.Key, s.Value);
        Sql("INSERT INTO tabStati (Codice, Descrizione, CodiceISO) VALUES (1, 'Italia', 'IT')");
        Sql("INSERT INTO tabStati (Codice, Descrizione, CodiceISO) VALUES (2, 'Francia', 'FR')");
        Sql("INSERT INTO tabProvince (Codice, Descrizione, CodiceStato) VALUES ('MI', 'Milano', 1)");
        Sql("INSERT INTO tabProvince (Codice, Descrizione, CodiceStato) VALUES ('RM', 'Roma', 1)");
        Sql("INSERT INTO tabValute (Valuta, CodiceISO) VALUES ('Euro', 'EUR')");
        Sql("INSERT INTO tabAliquoteIva (Codice, Descrizione, Aliquota, IdTipoAliquota) VALUES ('10', 'Iva 10%', 10, 1)");
        Sql("INSERT INTO tabAliquoteIva (Codice, Descrizione, Aliquota, IdTipoAliquota) VALUES ('22S', 'Iva 22% scissione', 22, 5)");
    }

    public static int AddCausale(string tipoDocumentoPA)
    {
        return Convert.ToInt32(Sql("INSERT INTO tabCausali (Descrizione, TipoDocumentoPA) VALUES ('Fattura', @p0); SELECT SCOPE_IDENTITY()", tipoDocumentoPA));
    }

    public static int AddCustomer(string ragioneSociale, bool personaFisica, string partitaIva, string codiceFiscale, string ufficio,
                                  string indirizzo, string cap, string paese, string provincia, string stato)
    {
        return Convert.ToInt32(Sql("INSERT INTO tabClienti (RagioneSociale1, PersonaFisica, PartitaIva, CodiceFiscale, CodiceUnivocoUfficio, Indirizzo, CAP, Paese, Provincia, Stato) " +
                                   "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9); SELECT SCOPE_IDENTITY()",
                                   ragioneSociale, personaFisica, partitaIva, codiceFiscale, ufficio, indirizzo, cap, paese, provincia, stato));
    }

    public static int AddInvoice(int idCausale, int idCliente, string bollettario, DateTime data, int numero, decimal totIvato,
                                 decimal? splitPayment, string rifNumeroDocumento, string note)
    {
        return Convert.ToInt32(Sql("INSERT INTO tabTestateFatture (IdCausale, IdCliente, Bollettario, DataDocumento, NumeroDocumento, TotIvato, SplitPayment, RifNumeroDocumento, Note) " +
                                   "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8); SELECT SCOPE_IDENTITY()",
                                   idCausale, idCliente, bollettario, data, numero, totIvato, splitPayment, rifNumeroDocumento, note));
    }

    public static void AddLine(int idTestata, string barcode, string descrizione, decimal quantita, decimal imponibile, decimal aliquota, string codiceIva, string um)
    {
        Sql("INSERT INTO tabDettaglioFatture (IdTestata, BarCode, Descrizione, Quantita, Imponibile, AliquotaIva, CodiceIva, UM) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
            idTestata, barcode, descrizione, quantita, imponibile, aliquota, codiceIva, um);
    }

    public static void AddPayment(int idTestata, int idTipologiaPagamento, decimal importo)
    {
        Sql("INSERT INTO tabScadenzePagamenti (IdTestata, idTipologiaPagamento, ImportoPagamento) VALUES (@p0, @p1, @p2)", idTestata, idTipologiaPagamento, importo);
    }

    // A fresh folder, with the one static log path (save_Log._pathLog) pointed at a file in it.
    public static string NewFolder()
    {
        string dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        Directory.CreateDirectory(dir);
        save_Log._pathLog = Path.Combine(dir, "FatturaPa.log");
        return dir;
    }

    // Runs the export and closes each message box it shows, returning the boxes' texts.
    public static List<string> DismissingMessageBoxes(Action run)
    {
        var shown = new List<string>();
        using (var timer = new Timer { Interval = 200 })
        {
            timer.Tick += (s, e) =>
            {
                foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().FullName.Contains("MessageBox")).ToList())
                {
                    FieldInfo text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                    shown.Add(text != null ? (string)text.GetValue(box) : box.Text);
                    box.Close();
                }
            };
            timer.Start();
            run();
        }
        return shown;
    }
}
