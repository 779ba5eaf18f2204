using System.IO;
using Log;
using Utility;
using Xunit;

// Every test here points the one static log path (save_Log._pathLog) at its own file: run them one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class DirectoryTests
{
    private static string NewLog()
    {
        string dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        Directory.CreateDirectory(dir);
        save_Log._pathLog = Path.Combine(dir, "FatturaPa.log");
        return dir;
    }

    [Fact]
    public void MissingNestedDirectoryIsCreatedAndAnExistingOneIsKept()
    {
        string dir = NewLog();
        string target = Path.Combine(dir, "fatture", "2024");
        File.WriteAllText(Path.Combine(dir, "keep.txt"), "x");

        Assert.True(directory.findCreateDirectory(target));
        Assert.True(Directory.Exists(target));
        Assert.True(directory.findCreateDirectory(dir));
        Assert.True(File.Exists(Path.Combine(dir, "keep.txt")));
        Assert.Contains("End findCreateDirectory", File.ReadAllText(save_Log._pathLog));
    }

    [Fact]
    public void PathBlockedByAFileGivesFalseAndLogsTheError()
    {
        string dir = NewLog();
        string file = Path.Combine(dir, "occupied");
        File.WriteAllText(file, "x");

        Assert.False(directory.findCreateDirectory(Path.Combine(file, "sub")));
        Assert.Contains("Errore in findCreateDirectory", File.ReadAllText(save_Log._pathLog));
    }
}
