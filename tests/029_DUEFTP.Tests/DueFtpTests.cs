using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using Stubs.FtpServer;
using Xunit;

public sealed class FtpServerFixture : IDisposable
{
    public readonly string Root = Path.Combine(Path.GetTempPath(), "dueftp-" + Path.GetRandomFileName());
    public readonly int Port;
    private readonly LocalFtpServer server;

    public FtpServerFixture()
    {
        Directory.CreateDirectory(Root);
        var probe = new TcpListener(IPAddress.Loopback, 0);
        probe.Start();
        Port = ((IPEndPoint)probe.LocalEndpoint).Port;
        probe.Stop();
        server = new LocalFtpServer(Root, Port, "due", "secret");
        server.Start();
    }

    public void Dispose() { server.Dispose(); }
}

public class DueFtpTests : IClassFixture<FtpServerFixture>
{
    private readonly FtpServerFixture ftp;
    private readonly string local = Path.Combine(Path.GetTempPath(), "dueftp-local-" + Path.GetRandomFileName());

    public DueFtpTests(FtpServerFixture ftp)
    {
        this.ftp = ftp;
        Directory.CreateDirectory(local);
    }

    private DUE_FTP.DUE_FTP Client(string password = "secret")
    {
        var client = new DUE_FTP.DUE_FTP();
        client.Init("127.0.0.1", ftp.Port, "due", password);
        return client;
    }

    private string Remote(string folder, params string[] files)
    {
        string dir = Path.Combine(ftp.Root, folder);
        Directory.CreateDirectory(dir);
        foreach (var f in files) File.WriteAllText(Path.Combine(dir, f), "content of " + f);
        return dir;
    }

    [Fact]
    public void UploadFilePutsTheLocalFileIntoTheRemoteFolder()
    {
        Remote("up");
        string source = Path.Combine(local, "listino.txt");
        File.WriteAllText(source, "prezzi");

        Assert.True(Client().UploadFile("/up", source));

        Assert.Equal("prezzi", File.ReadAllText(Path.Combine(ftp.Root, "up", "listino.txt")));
    }

    [Fact]
    public void UploadOfAMissingFileThrowsAndKeepsTheReason()
    {
        Remote("up2");
        var client = Client();

        Assert.Throws<InvalidOperationException>(() => client.UploadFile("/up2", Path.Combine(local, "manca.txt")));
        Assert.Contains("manca.txt", client.GetErrorDescription());
    }

    [Fact]
    public void UploadRefusedByTheServerIsRetriedOverExplicitFtpsAndFailsWhenTheServerHasNoTls()
    {
        string source = Path.Combine(local, "scontrino.txt");
        File.WriteAllText(source, "x");
        var client = Client();

        Assert.Throws<InvalidOperationException>(() => client.UploadFile("/non/esiste", source));
        Assert.Equal(" AUTH TLS command failed.Not a valid directory.", client.GetErrorDescription());
        Assert.False(File.Exists(Path.Combine(ftp.Root, "non", "esiste", "scontrino.txt")));
    }

    [Fact]
    public void FileExistAndDeleteFileFollowTheRemoteFile()
    {
        Remote("del", "a.txt");
        var client = Client();

        Assert.True(client.FileExist("/del/a.txt"));
        Assert.True(client.DeleteFile("/del/a.txt"));
        Assert.False(File.Exists(Path.Combine(ftp.Root, "del", "a.txt")));
        Assert.False(client.FileExist("/del/a.txt"));
        Assert.True(client.DeleteFile("/del/a.txt"));
    }

    [Fact]
    public void DownloadFileLandsInTheDestinationFolder()
    {
        Remote("down", "ordini.csv");

        Assert.True(Client().DownloadFile("/down/ordini.csv", Path.Combine(local, "qualsiasi.csv")));

        Assert.Equal("content of ordini.csv", File.ReadAllText(Path.Combine(local, "ordini.csv")));
    }

    [Fact]
    public void DownloadFileInFolderFetchesEveryFileEvenEmptyButNotSubfolders()
    {
        Remote("many", "1.txt", "2.txt");
        File.WriteAllBytes(Path.Combine(ftp.Root, "many", "0.txt"), new byte[0]);
        Remote(Path.Combine("many", "sub"), "3.txt");
        string target = Path.Combine(local, "dest");
        Directory.CreateDirectory(target);

        var client = Client();
        bool ok = false;
        try { ok = client.DownloadFileInFolder("/many", target + Path.DirectorySeparatorChar); } catch { }
        Assert.True(ok, client.GetErrorDescription());

        Assert.Equal("content of 1.txt", File.ReadAllText(Path.Combine(target, "1.txt")));
        Assert.Equal("content of 2.txt", File.ReadAllText(Path.Combine(target, "2.txt")));
        Assert.Equal(0, new FileInfo(Path.Combine(target, "0.txt")).Length);
        Assert.False(File.Exists(Path.Combine(target, "3.txt")));
    }

    [Fact]
    public void DownloadFileInFolderWritesIntoAFolderGivenWithoutTrailingSeparator()
    {
        Remote("bare", "b.txt");
        string target = Path.Combine(local, "bare");
        Directory.CreateDirectory(target);

        Assert.True(Client().DownloadFileInFolder("/bare", target));

        Assert.Equal("content of b.txt", File.ReadAllText(Path.Combine(target, "b.txt")));
        Assert.False(File.Exists(Path.Combine(local, "b.txt")));
    }

    [Fact]
    public void CreateDirectoryDirectoryExistsAndDeleteFolder()
    {
        Remote("parent");
        var client = Client();

        Assert.True(client.CreateDirectory("/parent", "nuova"));
        Assert.True(Directory.Exists(Path.Combine(ftp.Root, "parent", "nuova")));
        Assert.True(client.DirectoryExists("/parent/nuova"));

        File.WriteAllText(Path.Combine(ftp.Root, "parent", "nuova", "f.txt"), "x");
        Assert.True(client.DeleteFolder("/parent/nuova"));
        Assert.False(Directory.Exists(Path.Combine(ftp.Root, "parent", "nuova")));
        Assert.False(client.DirectoryExists("/parent/nuova"));
    }

    [Fact]
    public void DownloadOfAMissingRemoteFileGivesTheServersCode()
    {
        Remote("empty");
        var client = Client();

        Assert.False(client.DownloadFile("/empty/nessuno.txt", Path.Combine(local, "nessuno.txt")));
        Assert.StartsWith("5", client.GetErrorCode());
        Assert.NotEqual("", client.GetErrorDescription());
    }

    [Fact]
    public void AWrongPasswordIsReported()
    {
        var client = Client("wrong");

        Assert.False(client.FileExist("/x.txt"));
        Assert.Equal("530", client.GetErrorCode());
    }
}
