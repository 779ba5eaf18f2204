/*
 * File-system helpers for finding a file in the first of several candidate folders, emptying a
 * folder, and filtering directory lists by name. EmptyFolder and the GlobalFilter overloads apply
 * the built-in exclusion names (".svn" and "_svn", case-insensitive) through Filter. As a result,
 * excluded subfolders survive EmptyFolder, while every file directly in the folder is deleted.
 */
using System;
using System.Collections.Generic;
using System.IO;
using log4net;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.DataSource
{
    public static class MITEBEX_FileSystemDataSourceUtils
    {
        private static ILog _log = LogManager.GetLogger(typeof(MITEBEX_FileSystemDataSourceUtils));
        
        /// <summary>
        /// Search the given file inside a sequence of paths (declared inside
        /// a service or a program option)
        /// </summary>
        /// <param name="fileToSearch">file to search</param>
        /// <param name="candidatePaths">sequence of valid paths to sarch on</param>
        /// <returns>null in case the file cannot be found, the full path otherwise</returns>
        public static string SearchFile(string fileToSearch, IEnumerable<string> candidatePaths)
        {
            if (candidatePaths == null)
            {
                throw new ArgumentNullException(
                    "candidatePaths",
                    "Cannot search a file inside a null list of candidate paths");
            }

            if (!fileToSearch.HasReadableContent())
            {
                throw new ArgumentNullException(
                    "fileToSearch",
                    "Cannot search a null or empty file");
            }

            // Paths are tried in the given order and the first existing match wins. For example,
            // if candidates "a" and "b" both hold x.txt, a's copy is returned. If fileToSearch is
            // rooted, Path.Combine returns it unchanged, so the candidates make no difference.
            foreach (string path in candidatePaths)
            {
                string srcFile = Path.Combine(path, fileToSearch); 
                // File.Exists returns false for directories, so a folder with the searched name is
                // not a match.
                if (File.Exists(srcFile))
                {
                    return srcFile;
                }
            }

            return null;
        }

        public static void EmptyFolder(
            this DirectoryInfo folderToEmpty)
        {
            if (folderToEmpty == null)
            {
                throw new ArgumentNullException(
                    "folderToEmpty",
                    "Cannot empty a null folder");
            }

            if (!folderToEmpty.Exists)
            {
                throw new ArgumentException(
                    string.Format("Cannot empty the not-existing folder '{0}'", folderToEmpty),
                    "folderToEmpty");
            }

            if (_log.IsDebugEnabled)
            {
                _log.Debug("Started emptying folder " + folderToEmpty.FullName);
            }

            // Subfolders named .svn or _svn, in any case, are left in place; all other subfolders
            // are deleted recursively with their contents.
            foreach (DirectoryInfo di in GlobalFilter(folderToEmpty.GetDirectories()))
            {
                if (_log.IsDebugEnabled)
                {
                    _log.Debug("Deleting folder " + di.FullName);
                }

                di.Delete(true);
            }

            // Files directly in the folder are deleted without filtering. A read-only file makes
            // FileInfo.Delete throw, which stops the loop part-way with some files already gone.
            foreach (FileInfo fi in folderToEmpty.GetFiles())
            {
                if (_log.IsDebugEnabled)
                {
                    _log.Debug("Deleting file " + fi.FullName);
                }

                fi.Delete();
            }

            if (_log.IsDebugEnabled)
            {
                _log.Debug("Completed emptying folder " + folderToEmpty.FullName);
            }
        }

        /// <summary>
        /// Exclusion names shared by GlobalFilter, EmptyFolder and IsInGlobalFilters.
        /// </summary>
        public static readonly string[] GLOBAL_DIRECTORIES_FILTER = new[] { ".svn", "_svn" };

        public static DirectoryInfo[] GlobalFilter(
            this IEnumerable<DirectoryInfo> srcDirectories)
        {
            return Filter(srcDirectories, GLOBAL_DIRECTORIES_FILTER, StringComparison.InvariantCultureIgnoreCase);
        }

        public static DirectoryInfo[] GlobalFilter(
            this IEnumerable<DirectoryInfo> srcDirectories,
            IEnumerable<string> excludedDirectoryNames)
        {
            // The result excludes both the global names and the caller's extra names, and both are
            // matched case-insensitively.
            string[] filters = Utils.MITEBEX_Utils.Concat(new[] { GLOBAL_DIRECTORIES_FILTER, excludedDirectoryNames });

            return Filter(srcDirectories, filters, StringComparison.InvariantCultureIgnoreCase);
        }

        public static DirectoryInfo[] Filter(
            this IEnumerable<DirectoryInfo> srcDirectories,
            IEnumerable<string> excludedDirectoryNames,
            StringComparison sc)
        {
            if (srcDirectories == null)
            {
                throw new MITEBEX_ArgumentNullException(
                    1022L,
                    "srcDirectories",
                    "Cannot filter a null directories list");
            }

            List<DirectoryInfo> l = new List<DirectoryInfo>();
            foreach (DirectoryInfo di in srcDirectories)
            {
                // Null entries and entries with a null Name are dropped instead of being returned.
                if (di != null && di.Name != null)
                {
                    // A null exclusion list means no filtering, so every remaining directory is
                    // kept.
                    if (excludedDirectoryNames != null)
                    {
                        bool isInGlobalFilter = false;

                        foreach (string gdf in excludedDirectoryNames)
                        {
                            // Only the folder's own name is compared. For example, ".SVN" is
                            // excluded under InvariantCultureIgnoreCase, while "x.svn" is kept.
                            if (di.Name.Equals(gdf, sc))
                            {
                                isInGlobalFilter = true;
                                break;
                            }
                        }

                        if (isInGlobalFilter)
                        {
                            continue;
                        } // move on if not acceptable
                    }

                    l.Add(di);
                }
            }

            return l.ToArray();
        }

        /// <summary>
        /// Checks only the built-in names, using the comparison the caller passes; with
        /// StringComparison.Ordinal, ".SVN" would not match.
        /// </summary>
        public static bool IsInGlobalFilters(DirectoryInfo di, StringComparison sc)
        {
            foreach (string gdf in GLOBAL_DIRECTORIES_FILTER)
            {
                if (di.Name.Equals(gdf, sc))
                {
                    return true;
                }
            }

            return false;
        }
    }
}
