using System;
using System.Collections.Concurrent;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using BradaRen;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

// The simulated iButton reader is a FIFO named by LPU237_IBUTTON: each line is the 8-byte key touched, in hex.
public class AOIButtonControllerTests : IDisposable
{
    private readonly string reader = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
    private readonly BlockingCollection<string> events = new BlockingCollection<string>();

    [DllImport("libc")]
    private static extern int mkfifo(string path, int mode);

    public AOIButtonControllerTests()
    {
        Environment.SetEnvironmentVariable("LPU237_IBUTTON", reader);
    }

    public void Dispose()
    {
        Environment.SetEnvironmentVariable("LPU237_IBUTTON", null);
        File.Delete(reader);
    }

    private AOIButtonController Controller()
    {
        AOIButtonController controller = new AOIButtonController();
        controller.OnLoggedInEvent += code => events.Add("in " + code);
        controller.OnLoggedOutEvent += code => events.Add("out " + code);
        return controller;
    }

    private void Touch(StreamWriter wire, string key)
    {
        wire.WriteLine(key);
        wire.Flush();
        Thread.Sleep(250);   // the controller looks every 100 ms: one report per look
    }

    private string Next()
    {
        string e;
        return events.TryTake(out e, 3000) ? e : "(none)";
    }

    [Fact]
    public void AKeyTouchedLogsInWithItsHexCodeAndAKeyTakenAwayLogsOut()
    {
        mkfifo(reader, Convert.ToInt32("600", 8));
        AOIButtonController controller = Controller();
        long logStart = File.Exists("logIbutton.txt") ? new FileInfo("logIbutton.txt").Length : 0;

        Assert.True(controller.DeviceOpen(""));
        using (StreamWriter wire = new StreamWriter(reader))
        {
            Touch(wire, "01a2b3c4d5e6f708");
            Touch(wire, "0000000000000000");
            Touch(wire, "0000000000001234");
        }
        Assert.True(controller.DeviceClose());

        Assert.Equal("in 01A2B3C4D5E6F708", Next());
        Assert.Equal("out out", Next());
        Assert.Equal("in 0000000000001234", Next());
        Assert.Equal("(none)", Next());

        string log = File.ReadAllText("logIbutton.txt").Substring((int)logStart);
        Assert.Contains("Device open...ok...", log);
        Assert.Contains("OnLoggedOutEvent", log);
    }

    [Fact]
    public void TheReaderMissingFailsTheOpen()
    {
        Assert.False(Controller().DeviceOpen(""));
        Assert.Contains("Device open...error...", File.ReadAllText("logIbutton.txt"));
    }
}
