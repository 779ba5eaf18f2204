using System;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CalteRel;
using Ionic.Zip;
using Microsoft.Win32;
using Mono.Data.Sqlite;
using Stubs.FtpServer;
using Stubs.SmtpServer;
using Xunit;

// The backup, send and restore windows as the tool's main window opens them, on an EasyPOS installation made here (registry
// key, files, a database on the SQL Server stand-in that CI starts: DUE_SQLSERVER), with the FTP and mail stand-ins
// where the tool's settings point (127.0.0.1:2121 due/due, 127.0.0.1:2525). Run with MONO_IOMAP=all.
public class BackupTests : IDisposable
{
    const string Key = @"Software\SELVARIO\EasyPOS";
    readonly string dir = Path.Combine(Path.GetTempPath(), "CalteRel-" + Guid.NewGuid().ToString("N"));
    readonly string install, destination, database;

    public BackupTests()
    {
        string server = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
        if (string.IsNullOrEmpty(server)) throw new InvalidOperationException("DUE_SQLSERVER is not set: start stubs/SqlServer and set it (see README)");
        install = Path.Combine(dir, "EasyPOS");
        destination = Path.Combine(dir, "Backup");
        database = "CalteRel" + Guid.NewGuid().ToString("N").Substring(0, 8);
        foreach (string sub in new[] { "rpt", "STAT", "etq", "DB" }) Directory.CreateDirectory(Path.Combine(install, sub));
        File.WriteAllText(Path.Combine(install, "EasyPOS.ini"), "[Cassa]\r\nNumero=1\r\n");
        File.WriteAllText(Path.Combine(install, "EasyPOS.log"), "avvio\r\n");
        File.WriteAllText(Path.Combine(install, "rpt", "scontrino.rpt"), "<report />");
        File.WriteAllText(Path.Combine(install, "STAT", "giorno.txt"), "10");
        File.WriteAllText(Path.Combine(install, "etq", "prezzo.etq"), "etichetta");
        File.WriteAllText(Path.Combine(install, "DB", "posprinters.mdb"), "stampanti");
        File.WriteAllText(Path.Combine(install, "License.key"), "ABCD-1234\r\n");
        File.Copy(typeof(Xunit.FactAttribute).Assembly.Location, Path.Combine(install, "EasyPOS.exe"));

        using (var conn = new SqlConnection("Data Source=" + server + ";Initial Catalog=master;User ID=sa;Password=sa"))
        {
            conn.Open();
            new SqlCommand("CREATE DATABASE [" + database + "]", conn).ExecuteNonQuery();
            conn.ChangeDatabase(database);
            new SqlCommand("CREATE TABLE Coperti (Id int, Nome nvarchar(50)); INSERT INTO Coperti VALUES (1, 'Tavolo 7')", conn).ExecuteNonQuery();
        }
        using (RegistryKey key = Registry.CurrentUser.CreateSubKey(Key))
        {
            key.SetValue("InstallDirectory", install + "\\");
            key.SetValue("ConnectionDB", "Provider=SQLOLEDB;Data Source=" + server + ";Initial Catalog=" + database + ";User ID=sa;Password=sa");
            key.SetValue("Licenze", 3);
            key.SetValue("Stampanti", new[] { "Cassa1", "Cucina" });
            key.SetValue("Scontrini", @"%USERPROFILE%\Scontrini", RegistryValueKind.ExpandString);
            key.SetValue("Totale", 5000000000L, RegistryValueKind.QWord);
            key.CreateSubKey("Cassa").SetValue("Numero", "1");
        }
    }

    public void Dispose()
    {
        Registry.CurrentUser.DeleteSubKeyTree(Key, false);
        try { Directory.Delete(dir, true); } catch (IOException) { }
    }

    // runs a window until it closes itself (at most a minute)
    static void RunUntilClosed(Form form)
    {
        bool late = false;
        var watchdog = new Timer { Interval = 60000 };
        watchdog.Tick += (s, e) => { late = true; foreach (Form f in Application.OpenForms.Cast<Form>().ToArray()) f.Close(); };
        watchdog.Start();
        Application.Run(form);
        watchdog.Dispose();
        Assert.False(late, "the window did not close by itself");
    }

    string Backup()
    {
        RunUntilClosed(new waitForm("EasyPOS", "Server", "Rossi", "", destination, false));
        return Path.Combine(destination, "Rossi_EasyPOS_" + DateTime.Now.ToString("ddMMyyyy") + ".zip");
    }

    [Fact]
    public void ABackupZipsTheInstallationTheRegistryAndTheDatabase()
    {
        string zipPath = Backup();

        Assert.True(File.Exists(zipPath), "no zip " + zipPath);
        string unzipped = Path.Combine(dir, "unzipped");
        using (ZipFile zip = ZipFile.Read(zipPath))
        {
            string[] names = zip.Entries.Where(e => !e.IsDirectory).Select(e => e.FileName).OrderBy(n => n).ToArray();
            string bak = database + "-" + DateTime.Now.ToString("ddMMyyyy") + ".bak";
            Assert.Equal(new[] { "Analysis.xml", "EasyPOS.reg", "INI/EasyPOS.ini", "LOG/EasyPOS.log", "STAT/giorno.txt",
                "db/" + bak, "db/posprinters.mdb", "etq/prezzo.etq", "rpt/scontrino.rpt" }.OrderBy(n => n).ToArray(), names);
            zip.ExtractAll(unzipped);
        }

        using (var conn = new SqliteConnection("Data Source=" + Path.Combine(unzipped, "db", database + "-" + DateTime.Now.ToString("ddMMyyyy") + ".bak")))
        {
            conn.Open();
            var cmd = conn.CreateCommand();
            cmd.CommandText = "SELECT Nome FROM Coperti WHERE Id = 1";
            Assert.Equal("Tavolo 7", cmd.ExecuteScalar());
        }
        string reg = File.ReadAllText(Path.Combine(unzipped, "EasyPOS.reg"));
        Assert.Contains(@"[HKEY_CURRENT_USER\Software\SELVARIO\EasyPOS]", reg);
        Assert.Contains("\"InstallDirectory\"=\"" + install.Replace("\\", "\\\\") + "\\\\\"", reg);
        Assert.Contains("\"Licenze\"=dword:00000003", reg);
        var analysis = DUE_ManageXmlView.Read(unzipped);
        Assert.Equal("EasyPOS", analysis["SWType"]);
        Assert.Equal("Server", analysis["WSType"]);
        Assert.Equal("ABCD-1234", analysis["LicenseKey"]);
        Assert.Equal(System.Diagnostics.FileVersionInfo.GetVersionInfo(typeof(Xunit.FactAttribute).Assembly.Location).FileVersion, analysis["VersionExe"]);
        Assert.Equal("Rossi", analysis["Cliente"]);
    }

    [Fact]
    public void ABackupTakesTheAttachedFile()
    {
        string attached = Path.Combine(dir, "scontrino.txt");
        File.WriteAllText(attached, "scontrino non stampato");
        RunUntilClosed(new waitForm("EasyPOS", "Server", "Rossi", attached, destination, false));

        using (ZipFile zip = ZipFile.Read(Path.Combine(destination, "Rossi_EasyPOS_" + DateTime.Now.ToString("ddMMyyyy") + ".zip")))
            Assert.Contains("AttachedFile/scontrino.txt", zip.Entries.Select(e => e.FileName));
    }

    [Fact]
    public void ABackupIntoAFolderWithAnApostropheHoldsTheDatabase()
    {
        string folder = Path.Combine(dir, "Backup dell'utente");
        RunUntilClosed(new waitForm("EasyPOS", "Server", "Rossi", "", folder, false));

        using (ZipFile zip = ZipFile.Read(Path.Combine(folder, "Rossi_EasyPOS_" + DateTime.Now.ToString("ddMMyyyy") + ".zip")))
            Assert.Contains("db/" + database + "-" + DateTime.Now.ToString("ddMMyyyy") + ".bak", zip.Entries.Select(e => e.FileName));
    }

    [Fact]
    public void ABackupIsSentToTheFtpServerAndAnnouncedByMail()
    {
        string zipPath = Backup();
        string ftpRoot = Path.Combine(dir, "ftp"), mail = Path.Combine(dir, "mail");
        Directory.CreateDirectory(ftpRoot);
        using (var ftp = new LocalFtpServer(ftpRoot, 2121, "due", "due"))
        using (new LocalSmtpServer(mail, 2525))
        {
            ftp.Start();
            RunUntilClosed(new waitSend("EasyPOS", "Server", "Rossi", zipPath));
        }

        string name = Path.GetFileName(zipPath);
        Assert.Equal(File.ReadAllBytes(zipPath), File.ReadAllBytes(Path.Combine(ftpRoot, name)));
        string message = File.ReadAllText(Directory.GetFiles(mail).Single());
        Assert.Contains("X-Receiver: assistenza@localhost", message);
        Assert.Contains("Subject: Backup " + name, message);
    }

    [Fact]
    public void RipristinoRestoresTheBackupZipAndPointsTheRegistryAtTheRestoredDatabase()
    {
        string zipPath = Backup();
        string server = Environment.GetEnvironmentVariable("DUE_SQLSERVER");
        using (var conn = new SqlConnection("Data Source=" + server + ";Initial Catalog=" + database + ";User ID=sa;Password=sa"))
        {
            conn.Open();
            new SqlCommand("UPDATE Coperti SET Nome = 'Tavolo 9' WHERE Id = 1", conn).ExecuteNonQuery();
        }
        File.Delete(Path.Combine(install, "EasyPOS.ini"));
        Registry.CurrentUser.DeleteSubKeyTree(Key);

        var main = new mainForm();
        main.Controls["TB_zip"].Text = zipPath;
        CheckBox[] boxes = null;
        var click = new Timer { Interval = 200 };
        click.Tick += (s, e) => { click.Stop(); ((Button)main.Controls["BT_restore"]).PerformClick(); main.Close(); };
        var look = new Timer { Interval = 50 };
        look.Tick += (s, e) => boxes = boxes ?? Application.OpenForms.OfType<waitRestore>().Select(f => f.Controls.OfType<CheckBox>().ToArray()).FirstOrDefault();
        click.Start();
        look.Start();
        RunUntilClosed(main);
        look.Dispose();

        Assert.Equal(7, boxes.Count(b => b.Checked));
        Assert.Equal("[Cassa]\r\nNumero=1\r\n", File.ReadAllText(Path.Combine(install, "EasyPOS.ini")));
        using (RegistryKey key = Registry.CurrentUser.OpenSubKey(Key))
        {
            Assert.Equal(install + "\\", key.GetValue("InstallDirectory"));
            Assert.Equal(3, key.GetValue("Licenze"));
            Assert.Equal(new[] { "Cassa1", "Cucina" }, key.GetValue("Stampanti") as string[]);
            Assert.Equal(@"%USERPROFILE%\Scontrini", key.GetValue("Scontrini", null, RegistryValueOptions.DoNotExpandEnvironmentNames));
            Assert.Equal(5000000000L, key.GetValue("Totale"));
            Assert.Equal(RegistryValueKind.MultiString, key.GetValueKind("Stampanti"));
            Assert.Equal(RegistryValueKind.ExpandString, key.GetValueKind("Scontrini"));
            Assert.Equal(RegistryValueKind.QWord, key.GetValueKind("Totale"));
            Assert.Equal("1", key.OpenSubKey("Cassa").GetValue("Numero"));
            string restored = database + "-" + DateTime.Now.ToString("ddMMyyyy");
            Assert.Equal("Provider=SQLOLEDB;Data Source=" + server + ";Initial Catalog=" + restored + ";User ID=sa;Password=sa", key.GetValue("ConnectionDB"));
            using (var conn = new SqlConnection(((string)key.GetValue("ConnectionDB")).Replace("Provider=SQLOLEDB;", "")))
            {
                conn.Open();
                Assert.Equal("Tavolo 7", new SqlCommand("SELECT Nome FROM Coperti WHERE Id = 1", conn).ExecuteScalar());
            }
        }
    }
}

// reads Analysis.xml as the tool writes it
static class DUE_ManageXmlView
{
    public static System.Collections.Generic.Dictionary<string, string> Read(string directory)
    {
        var doc = System.Xml.Linq.XDocument.Load(Path.Combine(directory, "Analysis.xml"));
        return doc.Root.Elements().ToDictionary(e => e.Name.LocalName, e => e.Value);
    }
}
