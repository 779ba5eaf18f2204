using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using GALVONIA.Drawing;
using Xunit;

public class Img2OmIconTests
{
    // 20 x 3 pixels: a black row, a mid-gray row, a white row (20 px = one full 16-px slice and one of 4).
    private static string MakeBitmap(string dir, string name)
    {
        Directory.CreateDirectory(dir);
        Color[] rows = { Color.FromArgb(0, 0, 0), Color.FromArgb(128, 128, 128), Color.FromArgb(255, 255, 255) };
        string path = Path.Combine(dir, name);
        using (Bitmap bmp = new Bitmap(20, 3))
        {
            for (int y = 0; y < 3; y++)
                for (int x = 0; x < 20; x++)
                    bmp.SetPixel(x, y, rows[y]);
            bmp.Save(path, ImageFormat.Bmp);
        }
        return path;
    }

    private static string Run(params string[] args)
    {
        TextWriter old = Console.Out;
        StringWriter output = new StringWriter();
        Console.SetOut(output);
        try { typeof(BitmapConverter).Assembly.EntryPoint.Invoke(null, new object[] { args }); }
        finally { Console.SetOut(old); }
        return output.ToString();
    }

    private static string NewDir()
    {
        return Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
    }

    [Fact]
    public void AbsolutePathGivesGrayIconWithPreviewAndGrayCopies()
    {
        string dir = NewDir();
        string bmp = MakeBitmap(dir, "logo.bmp");

        string said = Run("-p", "-g", "-f", bmp);

        Assert.Contains("Conversion done successfully!", said);
        byte[] expected = {
            20, 0, 3, 0, 1, 0, 0, 0, 0, 0,              // width, height, mode gray, repeat, startline
            0xFF, 0xFF, 0xFF, 0xFF,  0xFF, 0xFF, 0, 0,  0, 0, 0, 0,   // slice 1: black, dark gray, white
            0x00, 0xF0, 0x00, 0xF0,  0x00, 0xF0, 0, 0,  0, 0, 0, 0 }; // slice 2: 4 px
        Assert.Equal(expected, File.ReadAllBytes(Path.Combine(dir, "logo.om.icon")));
        using (Bitmap prev = new Bitmap(Path.Combine(dir, "logo.prev.bmp")))
        {
            Assert.Equal(Color.Black.ToArgb(), prev.GetPixel(19, 0).ToArgb());
            Assert.Equal(Color.DarkGray.ToArgb(), prev.GetPixel(0, 1).ToArgb());
            Assert.Equal(Color.White.ToArgb(), prev.GetPixel(5, 2).ToArgb());
        }
        using (Bitmap gray = new Bitmap(Path.Combine(dir, "logo.gray.bmp")))
            Assert.Equal(3, gray.Height);
        string exeDir = Path.GetDirectoryName(typeof(BitmapConverter).Assembly.Location);
        Assert.False(File.Exists(Path.Combine(exeDir, "prev.bmp")));
        Assert.False(File.Exists(Path.Combine(exeDir, "gray.bmp")));
    }

    [Fact]
    public void SearchPatternConvertsEveryBitmapInBlackAndWhite()
    {
        string dir = NewDir();
        MakeBitmap(dir, "a.bmp");
        MakeBitmap(dir, "b.bmp");

        Run("-b", "-f", Path.Combine(dir, "*.bmp"));

        byte[] expected = {
            20, 0, 3, 0, 0, 0, 0, 0, 0, 0,
            0xFF, 0xFF,  0xFF, 0xFF,  0, 0,
            0x00, 0xF0,  0x00, 0xF0,  0, 0 };
        Assert.Equal(expected, File.ReadAllBytes(Path.Combine(dir, "a.om.icon")));
        Assert.Equal(expected, File.ReadAllBytes(Path.Combine(dir, "b.om.icon")));
        Assert.False(File.Exists(Path.Combine(dir, "a.prev.bmp")));
    }

    [Fact]
    public void ABareFileNameIsTakenFromTheWorkingFolder()
    {
        string dir = NewDir();
        MakeBitmap(dir, "cassa.bmp");
        string old = Directory.GetCurrentDirectory();
        Directory.SetCurrentDirectory(dir);
        try { Run("-f", "cassa.bmp"); }
        finally { Directory.SetCurrentDirectory(old); }

        Assert.True(File.Exists(Path.Combine(dir, "cassa.om.icon")));
    }

    [Fact]
    public void AFolderEndingInASeparatorConvertsItsBitmaps()
    {
        string dir = NewDir();
        MakeBitmap(dir, "menu.bmp");

        Run("-f", dir + Path.DirectorySeparatorChar);

        Assert.True(File.Exists(Path.Combine(dir, "menu.om.icon")));
    }

    [Fact]
    public void MissingFolderSaysNoFilesAndMissingFileNameShowsHelp()
    {
        Assert.Contains("No files found.", Run("-f", Path.Combine(NewDir(), "*.bmp")));

        string said = Run("-p", "-f");
        Assert.Contains("Arguments not correct.", said);
        Assert.Contains("usage:", said);
    }

    [Fact]
    public void FourColorGrayScaleMapsLevelsByThreshold()
    {
        string path = Path.Combine(NewDir(), "levels.bmp");
        Directory.CreateDirectory(Path.GetDirectoryName(path));
        int[] levels = { 0x30, 0x70, 0xB0, 0xF0 };
        using (Bitmap bmp = new Bitmap(4, 1))
        {
            for (int x = 0; x < 4; x++)
                bmp.SetPixel(x, 0, Color.FromArgb(levels[x], levels[x], levels[x]));
            bmp.Save(path, ImageFormat.Bmp);
        }

        Bitmap four = (Bitmap)BitmapConverter.ConvertToFourColorGrayScale(path);

        Assert.Equal(Color.Black.ToArgb(), four.GetPixel(0, 0).ToArgb());
        Assert.Equal(Color.DarkGray.ToArgb(), four.GetPixel(1, 0).ToArgb());
        Assert.Equal(Color.LightGray.ToArgb(), four.GetPixel(2, 0).ToArgb());
        Assert.Equal(Color.White.ToArgb(), four.GetPixel(3, 0).ToArgb());
    }
}
