using System;
using System.IO;
using System.Linq;
using Due.Facebook;
using Xunit;

public class FacebookManagerTests : IDisposable
{
    private readonly Screen screen = new Screen();

    public void Dispose() { screen.Dispose(); }

    private FacebookManager LoggedIn()
    {
        var manager = new FacebookManager("4242");
        Assert.True(screen.Run(manager.Login, () => Screen.LoginUrlOf(manager)));
        return manager;
    }

    [Fact]
    public void LoginOpensTheDialogOnTheAppAndKeepsTheTokenItRedirectsWith()
    {
        var manager = new FacebookManager("4242");
        Uri url = Screen.LoginUrlOf(manager);
        Assert.StartsWith(screen.Network.Url + "dialog/oauth?", url.ToString());
        Assert.Contains("client_id=4242", url.Query);
        Assert.Contains("response_type=token", url.Query);

        Assert.True(screen.Run(manager.Login, () => url));

        Assert.True(manager.Post("Buongiorno"));
        Assert.Equal("1001", screen.Network.Posts.Single().UserId);
    }

    [Fact]
    public void LoginCancelledOnThePageReturnsFalse()
    {
        var manager = new FacebookManager("4242");

        Assert.False(screen.Run(manager.Login, () => Screen.LoginUrlOf(manager), "Annulla"));
    }

    [Fact]
    public void PostPutsTheTextOnTheWall()
    {
        var manager = LoggedIn();

        Assert.True(manager.Post("Stasera pizza"));

        var post = screen.Network.Posts.Single();
        Assert.Equal("feed", post.Kind);
        Assert.Equal("Stasera pizza", post.Fields["message"]);
    }

    [Fact]
    public void PostWithImageUploadsThePictureWithItsMessage()
    {
        var manager = LoggedIn();
        string image = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".jpg");
        byte[] bytes = { 0xFF, 0xD8, 0xFF, 0xE0, 0, 1, 2, 0x0D, 0x0A, 3, 0xFF, 0xD9 };
        File.WriteAllBytes(image, bytes);

        Assert.True(manager.Post("Il piatto del giorno", image));

        var post = screen.Network.Posts.Single();
        Assert.Equal("photos", post.Kind);
        Assert.Equal("Il piatto del giorno", post.Fields["message"]);
        Assert.Equal("image/jpeg", post.ContentType);
        Assert.Equal(bytes, post.File);
    }

    [Fact]
    public void PostWithLinkSendsLinkNameAndFriendsPrivacy()
    {
        var manager = LoggedIn();

        Assert.True(manager.Post("Nuovo menu", "Il nostro sito", " WWW.ristorante.it\\menu "));

        var post = screen.Network.Posts.Single();
        Assert.Equal("http://WWW.ristorante.it/menu", post.Fields["link"]);
        Assert.Equal("Il nostro sito", post.Fields["name"]);
        Assert.Equal("{\"value\":\"ALL_FRIENDS\"}", post.Fields["privacy"]);
    }

    [Fact]
    public void InvalidInputIsShownAndNothingIsPosted()
    {
        var manager = LoggedIn();

        Assert.False(screen.Run(() => manager.Post("")));
        Assert.False(screen.Run(() => manager.Post("testo", Path.Combine(Path.GetTempPath(), "manca.jpg"))));
        Assert.False(screen.Run(() => manager.Post("testo", "descrizione", "")));

        Assert.Equal(new[] { "Lunghezza del post non valida.", "Percorso immagine non valida.", "Indirizzo web non valido." }, screen.Messages);
        Assert.Empty(screen.Network.Posts);
    }

    [Fact]
    public void AnImagePostBeforeLoginIsShownAndNothingIsPosted()
    {
        var manager = new FacebookManager("4242");
        string image = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".jpg");
        File.WriteAllBytes(image, new byte[] { 0xFF, 0xD8, 0xFF, 0xD9 });

        Assert.False(screen.Run(() => manager.Post("testo", image)));

        Assert.Equal(new[] { "Login non eseguito." }, screen.Messages);
        Assert.Empty(screen.Network.Posts);
    }

    [Fact]
    public void ARefusedPostIsShownWithTheNetworksError()
    {
        var manager = LoggedIn();
        screen.Network.Dispose();
        var other = new Stubs.FacebookGraph.FacebookGraphHost(new Uri(screen.Network.Url).Port);
        other.Start();
        try
        {
            Assert.False(screen.Run(() => manager.Post("testo")));
        }
        finally { other.Dispose(); }

        Assert.Contains("Invalid OAuth access token.", screen.Messages.Single());
    }
}
