using System.Drawing;
using System.IO;
using System.Xml;
using FenreTix.Classes.Drawing;
using FenreTix.Classes.Globalization;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using Xunit;

public class GlobalizationTests
{
    [Fact]
    public void FirstSupportedCultureIsTheDefaultAndBadNamesAreRefused()
    {
        var dom = new XmlDocument();
        dom.LoadXml("<service><supportedCultures><cultureName>it-IT</cultureName><cultureName>en-US</cultureName></supportedCultures></service>");
        var g = new MITEBEX_GlobalizationService(new MITEBEX_RootService());
        g.FromXmlNode(dom.DocumentElement);
        Assert.Equal("it-IT", g.RFC1766CultureName);
        Assert.Equal(2, g.SupportedCultures.Count);

        var bad = new XmlDocument();
        bad.LoadXml("<service><supportedCultures><cultureName>xx-notaculture</cultureName></supportedCultures></service>");
        var e = Assert.Throws<MITEBEX_DeserializationException>(() => new MITEBEX_GlobalizationService(new MITEBEX_RootService()).FromXmlNode(bad.DocumentElement));
        Assert.Equal(810, Assert.IsType<MITEBEX_Exception>(e.InnerException).Code);
    }

    [Fact]
    public void ResourcesManagerWithoutAnApplicationLocaleManagerAddsAndSearchesAnAssembly()
    {
        var manager = new MITEBEX_DynamicResourcesManager(new MITEBEX_RootService(), typeof(MITEBEX_RootService).Assembly, false);
        Assert.Null(manager.GetLocalizedObject("Greeting"));

        // this assembly holds AppRes.local.resx, under the base name the locale managers look for
        Assert.Equal(AddResourcesAssemblyResult.Ok, manager.AddResourcesAssembly(typeof(GlobalizationTests).Assembly));
        Assert.Equal("Benvenuti", manager.GetLocalizedObject("Greeting"));
    }
}

public class ThumbnailTests
{
    [Fact]
    public void PngThumbnailFitsTheRequestedSize()
    {
        var svc = new MITEBEX_ThumbnailService(new MITEBEX_RootService());
        using (var src = new Bitmap(200, 100))
        {
            using (var g = Graphics.FromImage(src)) g.Clear(Color.Red);
            byte[] png;
            svc.GeneratePNGThumbnail(src, out png, Color.White, new Size(50, 50));
            using (var thumb = Image.FromStream(new MemoryStream(png)))
                Assert.Equal(new Size(50, 50), thumb.Size);
        }
    }

    [Fact]
    public void ThumbnailOfAPngIntoAJpgFileIsAJpeg()
    {
        string dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        Directory.CreateDirectory(dir);
        var src = new FileInfo(Path.Combine(dir, "photo.png"));
        using (var bmp = new Bitmap(200, 100))
        {
            using (var g = Graphics.FromImage(bmp)) g.Clear(Color.Red);
            bmp.Save(src.FullName, System.Drawing.Imaging.ImageFormat.Png);
        }
        var dst = new FileInfo(Path.Combine(dir, "thumb.jpg"));
        new MITEBEX_ThumbnailService(new MITEBEX_RootService()).GenerateThumbnail(src, dst, Color.White, new Size(50, 50));

        byte[] head = File.ReadAllBytes(dst.FullName);
        Assert.Equal(0xFF, head[0]);
        Assert.Equal(0xD8, head[1]);
    }
}
