using System.Net;
using System.Net.Sockets;
using TabacchiPermission;
using Xunit;

public class IsPermittedTests
{
    private static int FreePort()
    {
        TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
        probe.Start();
        int port = ((IPEndPoint)probe.LocalEndpoint).Port;
        probe.Stop();
        return port;
    }

    private static void PointAt(int port)
    {
        TabacchiPermission.Properties.Settings.Default["validateTabacchiURI"] =
            "http://127.0.0.1:" + port + "/validatetabacchi.asp?Code=";
    }

    [Fact]
    public void LicenceServerRefusesTheKey()
    {
        int port = FreePort();
        PointAt(port);
        using (new LicenseServer.LicenseServer("http://127.0.0.1:" + port + "/"))
        {
            ITabacchiPermission check = new TestIfIsPermitted();
            bool connectionError;
            string descrError;

            Assert.False(check.isPermitted("AB12 CD34", out connectionError, out descrError));
            Assert.False(connectionError);
            Assert.Equal("", descrError);
        }
    }

    [Fact]
    public void NoServerListeningIsAConnectionError()
    {
        PointAt(FreePort());
        ITabacchiPermission check = new TestIfIsPermitted();
        bool connectionError;
        string descrError;

        Assert.False(check.isPermitted("AB12CD34", out connectionError, out descrError));
        Assert.True(connectionError);
        Assert.NotEqual("", descrError);
    }
}
