/*
 * Pairs a prerequisite's file name with the URI it is downloaded from.
 */
using Due.Sys;

namespace Due.ApplicationInfo
{
    public class Due_SoftwarePrerequisites
    {
        public string FileName { get; set; }
        public string DownloadUri { get; set; }
    }
}
