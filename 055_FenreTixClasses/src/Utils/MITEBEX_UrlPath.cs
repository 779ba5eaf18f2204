using System;

namespace FenreTix.Classes.Utils
{
    /// <summary>
    /// Joins the parts of a url path.
    /// </summary>
    public static class MITEBEX_UrlPath
    {
        /// <summary>
        /// Joins a folder url and a relative path with exactly one slash between them; an empty
        /// folder gives the path alone.
        /// </summary>
        public static string SimpleCombine(string folderUrl, string relativePath)
        {
            folderUrl = folderUrl ?? string.Empty;
            relativePath = relativePath ?? string.Empty;
            if (folderUrl.Length == 0)
            {
                return relativePath;
            }
            if (relativePath.Length == 0)
            {
                return folderUrl;
            }
            return folderUrl.TrimEnd('/') + "/" + relativePath.TrimStart('/');
        }
    }
}
