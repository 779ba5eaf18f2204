using System;
using System.Diagnostics;
using System.Text.RegularExpressions;

/// <summary>
/// This machine's CUPS scheduler, which the System.Printing and System.Management stand-ins read:
/// a raw queue per test that sends its jobs to a fake printer over socket://.
/// </summary>
sealed class CupsQueue : IDisposable
{
    public readonly string Name;

    public CupsQueue(string name, int printerPort)
    {
        string running = Run("lpstat", "-r");
        if (!running.Contains("scheduler is running"))
        {
            throw new InvalidOperationException("The CUPS scheduler (cupsd) must be running for these tests: " + running);
        }
        Name = name;
        Run("lpadmin", "-p " + name + " -E -v socket://127.0.0.1:" + printerPort);
    }

    /// <summary>Prints a file raw to this queue and returns the CUPS job id.</summary>
    public int Print(string path)
    {
        string output = Run("lp", "-d " + Name + " -o raw \"" + path + "\"");
        Match id = Regex.Match(output, "request id is " + Regex.Escape(Name) + @"-(\d+)");
        if (!id.Success)
        {
            throw new InvalidOperationException("lp: " + output);
        }
        return int.Parse(id.Groups[1].Value);
    }

    public void Dispose()
    {
        Run("lpadmin", "-x " + Name);
    }

    private static string Run(string program, string arguments)
    {
        ProcessStartInfo info = new ProcessStartInfo(program, arguments);
        info.UseShellExecute = false;
        info.RedirectStandardOutput = true;
        info.RedirectStandardError = true;
        info.EnvironmentVariables["LC_ALL"] = "C";
        using (Process p = Process.Start(info))
        {
            string output = p.StandardOutput.ReadToEnd() + p.StandardError.ReadToEnd();
            p.WaitForExit();
            return output;
        }
    }
}
