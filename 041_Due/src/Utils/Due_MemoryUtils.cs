/*
 * Reports total, used and free memory in megabytes with their percentages, adding the physical and
 * virtual figures from OpenNETCF MemoryManagement.
 */
using OpenNETCF.WindowsCE;

namespace Due.Utils
{
    public static class Due_MemoryUtils
    {
        /// <summary>
        /// Restituisce la memoria totale, la memoria occupata e la memoria libera in MB, con le relative percentuali.
        /// </summary>
        public static void GetMemoryInfoMB(out int memoriaTotaleMB, out int memoriaOccupataMB, out int memoriaOccupataPercMB, out int memoriaLiberaMB, out int memoriaLiberaPercMB)
        {
            int totale = MemoryManagement.TotalPhysicalMemory + MemoryManagement.TotalVirtualMemory;
            int liberoAdesso = MemoryManagement.AvailablePhysicalMemory + MemoryManagement.AvailableVirtualMemory;

            memoriaLiberaMB = (int)Due_MathUtils.FromBytesToMegaBytes(liberoAdesso);
            memoriaTotaleMB = (int)Due_MathUtils.FromBytesToMegaBytes(totale);
            // Used is the difference of the two converted megabyte values, not a conversion of the
            // used bytes.
            memoriaOccupataMB = memoriaTotaleMB - memoriaLiberaMB;

            // Percentages truncate toward zero. For example, 120 MB used of 512 gives 23, and 392
            // free gives 76, so the two can sum to less than 100.
            memoriaOccupataPercMB = (int)(((double)memoriaOccupataMB / (double)memoriaTotaleMB) * 100d);
            memoriaLiberaPercMB = (int) (((double) memoriaLiberaMB / (double) memoriaTotaleMB) * 100d);
        }
    }
}
