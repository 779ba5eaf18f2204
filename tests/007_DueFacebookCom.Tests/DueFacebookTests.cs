using System;
using System.IO;
using System.Linq;
using System.Reflection;
using Due.Facebook;
using Due.Facebook.Com;
using Xunit;

public class DueFacebookTests : IDisposable
{
    private readonly Screen screen = new Screen();

    public void Dispose() { screen.Dispose(); }

    [Fact]
    public void AfterLoginTheThreeKindsOfPostReachTheWall()
    {
        var facebook = new Due_Facebook();
        var field = typeof(Due_Facebook).GetField("fbManager", BindingFlags.NonPublic | BindingFlags.Instance);
        Assert.True(screen.Run(() => facebook.Login("4242"), () => Screen.LoginUrlOf((FacebookManager)field.GetValue(facebook))));
        string image = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".jpg");
        File.WriteAllBytes(image, new byte[] { 0xFF, 0xD8, 0xFF, 0xD9 });

        Assert.True(facebook.SendPost("Aperti anche a pranzo"));
        Assert.True(facebook.SendPostWithImage("La sala", image));
        Assert.True(facebook.SendPostWithSiteLink("Prenota", "Prenotazioni", "www.ristorante.it"));

        Assert.Equal(new[] { "feed", "photos", "feed" }, screen.Network.Posts.Select(p => p.Kind));
        Assert.Equal("http://www.ristorante.it", screen.Network.Posts[2].Fields["link"]);
        Assert.True(facebook.Logout());
    }

    [Fact]
    public void ACancelledLoginIsReportedAsFalse()
    {
        var facebook = new Due_Facebook();
        var field = typeof(Due_Facebook).GetField("fbManager", BindingFlags.NonPublic | BindingFlags.Instance);

        Assert.False(screen.Run(() => facebook.Login("4242"), () => Screen.LoginUrlOf((FacebookManager)field.GetValue(facebook)), "Annulla"));
    }
}
