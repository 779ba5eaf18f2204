// Runs CUPS' lpstat (C locale) and hands back its output; stands in for the Windows spooler queries.
using System.Diagnostics;

namespace System.Printing
{
    internal static class Lpstat
    {
        internal static int Run(out string output, params string[] args)
        {
            ProcessStartInfo info = new ProcessStartInfo("lpstat", string.Join(" ", Array.ConvertAll(args, Quote)));
            info.UseShellExecute = false;
            info.RedirectStandardOutput = true;
            info.RedirectStandardError = true;
            info.EnvironmentVariables["LC_ALL"] = "C";
            using (Process p = Process.Start(info))
            {
                System.Threading.Tasks.Task<string> errorRead = p.StandardError.ReadToEndAsync();
                output = p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                string error = errorRead.Result;
                if (p.ExitCode != 0)
                {
                    output += error;
                }
                return p.ExitCode;
            }
        }

        private static string Quote(string arg)
        {
            return "\"" + arg.Replace("\"", "\\\"") + "\"";
        }
    }
}
