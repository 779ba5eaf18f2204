using System;
using System.Collections.Specialized;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Globalization;
using FenreTix.Classes.Membership;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.SharedRepository;
using FenreTix.Classes.SystemCore;

/// <summary>
/// The example site (tests/055_FenreTixClasses.Tests/site) in a new folder, with the library in bin, the core's
/// records and a user in App_Data, served by Mono's ASP.NET on 127.0.0.1 through the xsp4 launcher.
/// </summary>
public sealed class WebSite : IDisposable
{
    private readonly Process _server;
    public readonly string Root;
    public readonly Uri BaseUrl;

    public WebSite()
    {
        string output = AppDomain.CurrentDomain.BaseDirectory;
        Root = Path.Combine(Path.GetTempPath(), "fenretix_site_" + Path.GetRandomFileName());
        CopyFolder(Path.Combine(output, "site"), Root);
        string bin = Path.Combine(Root, "bin");
        Directory.CreateDirectory(bin);
        foreach (string f in new[] { "FenbeLix.dll", "TalteLor.dll", "TalteLor.dll.config", "libwininet.so",
                                     "FenreTixClasses.Contracts.dll", "log4net.dll", "DotNetZip.dll" })
        {
            File.Copy(Path.Combine(output, f), Path.Combine(bin, f), true);
        }
        WriteAppData(Path.Combine(Root, "App_Data"));

        int port = FreePort();
        BaseUrl = new Uri("http://127.0.0.1:" + port + "/");
        var psi = new ProcessStartInfo("mono", "\"" + Path.Combine(output, "xsp4.exe") + "\" --address 127.0.0.1 --port " + port
                                               + " --root \"" + Root + "\" --nonstop");
        psi.UseShellExecute = false;
        psi.RedirectStandardOutput = true;
        psi.RedirectStandardError = true;
        _server = Process.Start(psi);
        var listening = new ManualResetEvent(false);
        _server.OutputDataReceived += (s, e) => { if (e.Data != null && e.Data.StartsWith("Listening on port")) listening.Set(); };
        _server.ErrorDataReceived += (s, e) => { if (e.Data != null) lock (ServerErrors) ServerErrors.AppendLine(e.Data); };
        _server.BeginOutputReadLine();
        _server.BeginErrorReadLine();
        if (!listening.WaitOne(TimeSpan.FromMinutes(1)))
        {
            Dispose();
            throw new InvalidOperationException("the web server did not start: " + ServerErrors);
        }
    }

    /// <summary>What the server wrote on its error output</summary>
    public readonly StringBuilder ServerErrors = new StringBuilder();

    private static void WriteAppData(string appData)
    {
        var sa = MITEBEX_IdentityProfile.CreateSuperAdministrator();
        var dal = new MITEBEX_FolderDAL(new MITEBEX_RootService(), Path.Combine(appData, "core"),
            MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstBinPath);
        dal.ItemFileExtension = ".xml";
        dal.BackupFileExtension = ".bak";
        dal.CodeType = typeof(MITEBEX_StringCode);
        dal.CodeString = "repository";
        Save(dal, "core", "<service><productName>Sala</productName><productVersion>3.0</productVersion><plugins>"
            + Plugin("GLB-01", typeof(MITEBEX_GlobalizationServicePlugin))
            + Plugin("REP-01", typeof(MITEBEX_SharedRepositoryServicePlugin))
            + "</plugins></service>", sa);
        Save(dal, typeof(MITEBEX_GlobalizationService).Name,
            "<service><supportedCultures><cultureName>it-IT</cultureName><cultureName>en-US</cultureName></supportedCultures></service>", sa);
        Save(dal, typeof(MITEBEX_SharedRepositoryService).Name, "<service><enabled>true</enabled></service>", sa);

        // the provider as web.config sets it, outside the site: "~/" is then the working folder
        string cwd = Environment.CurrentDirectory;
        Environment.CurrentDirectory = Path.GetDirectoryName(appData);
        try
        {
            var users = new MITEBEX_XmlMembershipProvider();
            users.Initialize("xml", new NameValueCollection { { "xmlFileName", "~/App_Data/Users.xml" } });
            System.Web.Security.MembershipCreateStatus status;
            users.CreateUser("anna", "pw1", "anna@example.org", null, null, true, null, out status);
        }
        finally
        {
            Environment.CurrentDirectory = cwd;
        }
    }

    private static string Plugin(string key, Type t)
    {
        return "<plugin><key>" + key + "</key><assemblyQualifiedName>" + t.AssemblyQualifiedName + "</assemblyQualifiedName></plugin>";
    }

    private static void Save(MITEBEX_FolderDAL dal, string code, string xml, MITEBEX_IIdentityProfile sa)
    {
        var dom = new XmlDocument();
        dom.LoadXml(xml);
        dal.SaveData(dom.DocumentElement, new MITEBEX_StringCode(code), MITEBEX_DataSourceSaveMode.DontAllowOverwrite, sa);
    }

    private static int FreePort()
    {
        var l = new TcpListener(IPAddress.Loopback, 0);
        l.Start();
        int port = ((IPEndPoint)l.LocalEndpoint).Port;
        l.Stop();
        return port;
    }

    private static void CopyFolder(string from, string to)
    {
        Directory.CreateDirectory(to);
        foreach (string f in Directory.GetFiles(from))
            File.Copy(f, Path.Combine(to, Path.GetFileName(f)), true);
        foreach (string d in Directory.GetDirectories(from))
            CopyFolder(d, Path.Combine(to, Path.GetFileName(d)));
    }

    /// <summary>A browser: keeps the cookies (session, forms ticket) between its requests.</summary>
    public HttpClient NewBrowser()
    {
        var handler = new HttpClientHandler { CookieContainer = new CookieContainer(), AllowAutoRedirect = false };
        return new HttpClient(handler) { BaseAddress = BaseUrl, Timeout = TimeSpan.FromMinutes(3) };
    }

    public void Dispose()
    {
        try
        {
            if (!_server.HasExited) _server.Kill();
            _server.WaitForExit(5000);
        }
        catch (Exception)
        {
        }
        try { Directory.Delete(Root, true); } catch (Exception) { }
    }
}
