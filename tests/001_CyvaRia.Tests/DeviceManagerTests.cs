using System;
using System.IO;
using System.Runtime.InteropServices;
using CyvaRia;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

// The ports the device manager sees are the COM<n> links of the folder SETUPAPI_PORTS names.
public class DeviceManagerTests : IDisposable
{
    private const string Reader = "Addimat USB 2 Waiter Lock (serial)";
    private readonly string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());

    public DeviceManagerTests()
    {
        Directory.CreateDirectory(folder);
        Environment.SetEnvironmentVariable("SETUPAPI_PORTS", folder);
    }

    public void Dispose()
    {
        Environment.SetEnvironmentVariable("SETUPAPI_PORTS", null);
        Directory.Delete(folder, true);
    }

    [DllImport("libc")]
    private static extern int symlink(string target, string link);

    private void Port(int number, string device, string friendlyName)
    {
        symlink(device, Path.Combine(folder, "COM" + number));
        if (friendlyName != null)
            File.WriteAllText(Path.Combine(folder, "COM" + number + ".name"), friendlyName + "\n");
    }

    [Fact]
    public void ConnectedPortsOfADeviceAreFoundByFriendlyNameInNumberOrder()
    {
        Port(12, "/dev/null", Reader);
        Port(4, "/dev/null", Reader);
        Port(3, "/dev/zero", "USB Serial Port");
        Port(1, "/dev/null", null);
        Port(7, "/dev/gone-" + Path.GetRandomFileName(), Reader);   // unplugged: its device is gone

        Assert.Equal("COM4;COM12;", DeviceManager.GetConnectedComPorts(Reader));
        Assert.Equal("COM1;", DeviceManager.GetConnectedComPorts("Communications Port"));
        Assert.Equal("", DeviceManager.GetConnectedComPorts("Some Other Device"));
    }

    [Fact]
    public void APortDeviceIsDisabledAndEnabledByItsFullFriendlyName()
    {
        Port(5, "/dev/null", Reader);
        Port(6, "/dev/null", Reader);

        Assert.True(DeviceManager.EnableDeviceState(Reader + " (COM6)", false));
        Assert.False(File.Exists(Path.Combine(folder, "COM6")));
        Assert.Equal("COM5;", DeviceManager.GetConnectedComPorts(Reader).Replace("COM6;", ""));

        Assert.True(DeviceManager.EnableDeviceState(Reader + " (COM6)", true));
        Assert.True(File.Exists(Path.Combine(folder, "COM6")));
        Assert.True(File.Exists(Path.Combine(folder, "COM5")));

        Assert.False(DeviceManager.EnableDeviceState(Reader, false));   // not a whole friendly name
    }
}
