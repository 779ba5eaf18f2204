using System;
using System.IO;
using System.Net;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Web
{
    public static class MITEBEX_UtilsWeb
    {
        /// <summary>
        /// The url of a file of the application: the application url followed by the file's path
        /// relative to the application folder.
        /// </summary>
        public static string ResolveVirtualFileNameAgainstPhysicalFileName(FileInfo file, DirectoryInfo applicationFolder, string applicationUrl)
        {
            if (file == null) throw new MITEBEX_ArgumentNullException(1290, "file", "Cannot resolve the url of a null file");
            if (applicationFolder == null) throw new MITEBEX_ArgumentNullException(1291, "applicationFolder", "Cannot resolve an url without the application folder");
            string folder = applicationFolder.FullName.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar);
            if (!file.FullName.StartsWith(folder + Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase))
                throw new MITEBEX_ArgumentException(1292, "The file '" + file.FullName + "' is not inside the application folder '" + folder + "'", "file");
            string relative = file.FullName.Substring(folder.Length + 1).Replace(Path.DirectorySeparatorChar, '/');
            return MITEBEX_Utils.SafeCastToString(applicationUrl).TrimEnd('/') + "/" + relative;
        }

        public static byte[] GetContentBytes(string fileName)
        {
            return File.ReadAllBytes(fileName);
        }

        /// <summary>
        /// The text found at the given address.
        /// </summary>
        public static string GetUriContent(Uri uri)
        {
            using (WebClient wc = new WebClient())
                return wc.DownloadString(uri);
        }
    }
}
