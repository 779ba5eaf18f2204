// Stands in for OpenNETCF.WindowsCE.MemoryManagement (OpenNETCF Smart Device Framework): the memory figures of
// the machine, read from /proc/meminfo (Linux) instead of the Windows CE memory status.
using System;
using System.IO;

namespace OpenNETCF.WindowsCE
{
    public static class MemoryManagement
    {
        /// <summary>Total physical memory, in bytes (at most int.MaxValue, as on the device)</summary>
        public static int TotalPhysicalMemory { get { return Read("MemTotal:"); } }

        /// <summary>Free physical memory, in bytes</summary>
        public static int AvailablePhysicalMemory { get { return Read("MemAvailable:"); } }

        /// <summary>Total swap, in bytes</summary>
        public static int TotalVirtualMemory { get { return Read("SwapTotal:"); } }

        /// <summary>Free swap, in bytes</summary>
        public static int AvailableVirtualMemory { get { return Read("SwapFree:"); } }

        // /proc/meminfo lines read "MemTotal:       16314000 kB". The figures are kept within half of int.MaxValue so
        // that the callers' sums of two of them still fit an int.
        private static int Read(string key)
        {
            foreach (string line in File.ReadAllLines("/proc/meminfo"))
            {
                if (line.StartsWith(key, StringComparison.Ordinal))
                {
                    string[] parts = line.Substring(key.Length).Trim().Split(' ');
                    long bytes = long.Parse(parts[0]) * 1024L;
                    return (int)Math.Min(bytes, int.MaxValue / 2);
                }
            }
            return 0;
        }
    }
}
