// Stands in for OpenNETCF.WindowsCE.MemoryManagement (OpenNETCF Smart Device Framework): the memory figures of
// the machine, read from /proc/meminfo (Linux) instead of the Windows CE memory status.
using System;
using System.IO;

namespace OpenNETCF.WindowsCE
{
    public static class MemoryManagement
    {
        /// <summary>Total physical memory, in bytes (see Scaled)</summary>
        public static int TotalPhysicalMemory { get { return Scaled("MemTotal:", "MemTotal:"); } }

        /// <summary>Free physical memory, in bytes (see Scaled)</summary>
        public static int AvailablePhysicalMemory { get { return Scaled("MemAvailable:", "MemTotal:"); } }

        /// <summary>Total swap, in bytes (see Scaled)</summary>
        public static int TotalVirtualMemory { get { return Scaled("SwapTotal:", "SwapTotal:"); } }

        /// <summary>Free swap, in bytes (see Scaled)</summary>
        public static int AvailableVirtualMemory { get { return Scaled("SwapFree:", "SwapTotal:"); } }

        // The device answers in an int of bytes, and the callers add two figures. A machine with more memory than
        // half of int.MaxValue has its figures divided by the one factor that brings the total (the second key)
        // under that limit, so that free and total keep their ratio.
        private static int Scaled(string key, string totalKey)
        {
            long value = Read(key), total = Read(totalKey);
            long limit = int.MaxValue / 2;
            long factor = total > limit ? (total + limit - 1) / limit : 1;
            return (int)(value / factor);
        }

        // /proc/meminfo lines read "MemTotal:       16314000 kB".
        private static long Read(string key)
        {
            foreach (string line in File.ReadAllLines("/proc/meminfo"))
            {
                if (line.StartsWith(key, StringComparison.Ordinal))
                {
                    string[] parts = line.Substring(key.Length).Trim().Split(' ');
                    return long.Parse(parts[0]) * 1024L;
                }
            }
            return 0;
        }
    }
}
