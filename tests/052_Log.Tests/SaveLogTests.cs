using System.IO;
using Log;
using Xunit;

public class SaveLogTests
{
    [Fact]
    public void StartErrorAndEndEntriesLandInTheLogFileNamedByThePath()
    {
        string path = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "FatturaPa.log");
        Directory.CreateDirectory(Path.GetDirectoryName(path));
        save_Log._pathLog = path;

        save_Log.saveStartLog("Esporta");
        save_Log.saveErrorLog("codice errato", "Esporta");
        save_Log.saveEndLog();

        string text = File.ReadAllText(path);
        Assert.Contains("Esporta", text);
        Assert.Contains("codice errato", text);
        Assert.Contains(nameof(StartErrorAndEndEntriesLandInTheLogFileNamedByThePath), text);
        Assert.Equal(3, System.Text.RegularExpressions.Regex.Matches(text, "Log Entry : ").Count);
    }
}
