/*
 * Static helpers for file-system chores: collecting the paths of existing files, searching for a
 * file across candidate folders, emptying a folder, reading whole files or streams into byte
 * arrays, and deleting files without throwing. A shared log4net logger records search hits and
 * misses, each deletion and each failure. EmptyFolder relies on ApplyGlobalDirectoriesFilter to
 * keep .svn and _svn subfolders, and SafeDelete wraps SafeDeleteFile. Shell special-folder
 * identifiers and a shell32 import are also declared here.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Runtime.InteropServices;
using System.IO;
using Due.Diagnostics;
using log4net;

namespace Due.Utils
{
    public static class Due_FileSystemUtils
    {
        /// <summary>
        /// Identifiers for the nFolder argument of SHGetSpecialFolderPath.
        /// </summary>
        private const int CSIDL_PROGRAMS = 2;
        private const int CSIDL_COMMON_PROGRAMS = 0x17;
        private const int CSIDL_COMMON_DESKTOPDIRECTORY = 0x19;

        /// <summary>
        /// P/Invoke into shell32; the caller supplies a StringBuilder that receives the folder
        /// path.
        /// </summary>
        [DllImport("shell32.dll")]
        private static extern bool SHGetSpecialFolderPath(
            IntPtr hwndOwner,
            [Out] StringBuilder lpszPath,
            int nFolder,
            bool fCreate);

        /// <summary>
        /// A null list is a caller error and throws, while a null path is ignored. Only paths that
        /// File.Exists confirms at call time are appended, and duplicates are not filtered out.
        /// </summary>
        public static void AddFilePathIfExists(List<string> targetFilePaths, string filePathToAdd)
        {
            if (targetFilePaths == null)
            {
                throw new ArgumentNullException("targetFilePaths", "Cannot add a file path to the given null list");
            }
            if (filePathToAdd == null)
            {
                return;
            }
            if (File.Exists(filePathToAdd))
            {
                targetFilePaths.Add(filePathToAdd);
            }
        }

        /// <summary>
        /// Adds FullName when Exists is true. FileInfo.Exists can reflect state cached when the
        /// object was first queried, so a file created later may be missed.
        /// </summary>
        public static void AddFilePathIfExists(List<string> targetFilePaths, System.IO.FileInfo filePathToAdd)
        {
            if (targetFilePaths == null)
            {
                throw new ArgumentNullException("targetFilePaths", "Cannot add a file path to the given null list");
            }
            if (filePathToAdd == null)
            {
                return;
            }
            if (filePathToAdd.Exists)
            {
                targetFilePaths.Add(filePathToAdd.FullName);
            }
        }

        /// <summary>
        /// Passes each path through the string overload, so the existence and null-skipping rules
        /// apply per item; a null sequence adds nothing.
        /// </summary>
        public static void AddFilePathsIfExists(List<string> targetFilePaths, IEnumerable<string> filePathsToAdd)
        {
            if (targetFilePaths == null)
            {
                throw new ArgumentNullException("targetFilePaths", "Cannot add file paths to the given null list");
            }
            if (filePathsToAdd == null)
            {
                return;
            }
            foreach (string filePath in filePathsToAdd)
            {
                AddFilePathIfExists(targetFilePaths, filePath);
            }
        }

        /// <summary>
        /// A single static logger shared by every method in this class.
        /// </summary>
        private static ILog _log = LogManager.GetLogger(typeof(Due_FileSystemUtils));

        /// <summary>
        /// Returns the first folder, in enumeration order, where Path.Combine of folder and file
        /// name points to an existing file, or null if there is none. For example, with candidates
        /// {"C:\a", "C:\b"} and x.cfg present only in b, it logs a miss for C:\a\x.cfg and returns
        /// "C:\b\x.cfg". If fileToSearch is rooted, Path.Combine returns it unchanged.
        /// </summary>
        public static string SearchFile(string fileToSearch, IEnumerable<string> candidatePaths)
        {
            if (candidatePaths == null)
            {
                throw new ArgumentNullException("candidatePaths", "Cannot search a file inside a null list of candidate paths");
            }
            // candidatePaths is checked first, so when both arguments are invalid the exception
            // names candidatePaths.
            if (!fileToSearch.HasContent())
            {
                throw new ArgumentNullException("fileToSearch", "Cannot search a null or empty file");
            }
            string candidatePath;
            foreach (string folder in candidatePaths)
            {
                candidatePath = System.IO.Path.Combine(folder, fileToSearch);
                if (File.Exists(candidatePath))
                {
                    _log.Info("File found in path: " + candidatePath);
                    return candidatePath;
                }
                else
                {
                    _log.Debug("File not found in path: " + candidatePath);
                }
            }
            _log.Debug("File not found: " + fileToSearch);
            return null;
        }

        /// <summary>
        /// Drops folders named .svn or _svn, compared case-insensitively. The result is a new list
        /// in input order, and null input yields null rather than an empty sequence.
        /// </summary>
        public static IEnumerable<DirectoryInfo> ApplyGlobalDirectoriesFilter(DirectoryInfo[] directoriesList)
        {
            if (directoriesList == null)
            {
                return null;
            }
            List<DirectoryInfo> dirs = new List<DirectoryInfo>();
            foreach (DirectoryInfo directory in directoriesList)
            {
                if (!directory.Name.Equals(".svn", StringComparison.InvariantCultureIgnoreCase)
                    && !directory.Name.Equals("_svn", StringComparison.InvariantCultureIgnoreCase)
                    )
                {
                    dirs.Add(directory);
                }
            }
            return dirs;
        }

        /// <summary>
        /// Deletes each unfiltered subfolder recursively, then each top-level file, and keeps the
        /// folder itself. Subfolders named .svn or _svn survive with their contents. Any delete
        /// failure propagates and leaves the folder partly emptied.
        /// </summary>
        public static void EmptyFolder(DirectoryInfo folderToEmpty)
        {
            if (folderToEmpty == null)
            {
                throw new ArgumentNullException("folderToEmpty", "Cannot empty a null folder");
            }
            if (!folderToEmpty.Exists)
            {
                throw new ArgumentException(string.Format("Cannot empty the not-existing folder '{0}'", folderToEmpty), "folderToEmpty");
            }

            // The IsDebugEnabled checks avoid building the concatenated messages when debug
            // logging is off.
            if (_log.IsDebugEnabled)
            {
                _log.Debug("Started emptying folder " + folderToEmpty.FullName);
            }

            foreach (DirectoryInfo dir in ApplyGlobalDirectoriesFilter(folderToEmpty.GetDirectories()))
            {
                if (_log.IsDebugEnabled)
                {
                    _log.Debug("Deleting folder " + dir.FullName);
                }

                dir.Delete(true);
            }
            foreach (FileInfo f in folderToEmpty.GetFiles())
            {
                if (_log.IsDebugEnabled)
                {
                    _log.Debug("Deleting file " + f.FullName);
                }
                f.Delete();
            }

            if (_log.IsDebugEnabled)
            {
                _log.Debug("Completed emptying folder " + folderToEmpty.FullName);
            }
        }

        /// <summary>
        /// Legge tutto il contenuto del file indicato
        /// </summary>
        /// <param name="filePath">Percorso del file da leggere</param>
        public static byte[] ReadFully(string filePath)
        {
            byte[] content;
            // FileShare.ReadWrite lets the file be read while other handles hold it open for
            // reading or writing. The using block disposes the stream even if reading throws.
            using (FileStream fs = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                content = ReadFully(fs);
            }
            return content;
        }

        /// <summary>
        /// Legge tutto lo stream dal punto in cui si trova
        /// </summary>
        public static byte[] ReadFully(Stream stream)
        {
            // Copies the stream in 32 KB chunks, starting at its current position, until Read
            // returns 0. For example, 70000 remaining bytes are read as 32768, 32768 and 4464,
            // then 0 ends the loop. The stream is left open at its end.
            byte[] buffer = new byte[32768];
            using (MemoryStream ms = new MemoryStream())
            {
                while (true)
                {
                    int read = stream.Read(buffer, 0, buffer.Length);
                    if (read <= 0)
                        return ms.ToArray();
                    ms.Write(buffer, 0, read);
                }
            }
        }

        /// <summary>
        /// Non lancia alcuna eccezione, ma ritorna True se la cancellazione ha avuto successo.
        /// Oltretutto scrive un errore nel log in caso di eccezione
        /// </summary>
        public static bool SafeDeleteFile(string filePath)
        {
            // Warn-level entries before and after the delete record every attempt. Any exception,
            // including a null path or a locked file, is logged and turned into false. File.Delete
            // does not throw for an absent file, so a missing file still returns true.
            try
            {
                _log.Warn("Deleting file " + filePath);
                File.Delete(filePath);
                _log.Warn("Deleted file " + filePath);
                return true;
            }
            catch (Exception e)
            {
                _log.Error("Failed deleting file " + filePath, e);
                return false;
            }
        }
        /// <summary>
        /// Per il parametro null ritorna false; per FileInfo inesistenti ritorna true (in quanto non cancella nulla e non lancia eccezioni)
        /// </summary>
        public static bool SafeDelete(FileInfo f)
        {
            if (f == null)
                return false;// cancellazione niente perchè nessun oggetto
            // Uses FullName, so the same logging and exception-to-false rules as SafeDeleteFile
            // apply.
            return SafeDeleteFile(f.FullName);
        }
    }
}
