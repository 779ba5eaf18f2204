/*
 * Zips a whole folder tree or a single file into one archive, and unzips an archive into a folder
 * or a single file, using SharpZipLib streams. The public CompressFolder overloads fill in null
 * defaults and end in one method that opens the output stream, sets the comment and level, and
 * hands off to a private recursive walk; that walk and CompressFile both add each file through
 * AddFileToArchive. Deflate sends every entry name through GetTargetPath, which throws for any
 * entry that would land outside the destination folder. ContinueOnFileCompressionError decides
 * whether a failing file stops the whole archive or is only logged and skipped.
 */
using System;
using System.IO;
using System.Text.RegularExpressions;
using Due.Sys;
using Due.Utils;
using ICSharpCode.SharpZipLib.Zip;
using log4net;
using FenreTix.Classes.Utils;

namespace Due.Compression
{
    /// <summary>
    /// Provides zip compression and decompression of files and folders.
    /// </summary>
    public class Due_CompressionManager : Due_BaseManager, Due_ICompressionManager
    {
        /// <summary>
        /// One static logger is shared by all instances; the start and end of every compression and
        /// decompression are logged at info level.
        /// </summary>
        private static ILog _log = LogManager.GetLogger(typeof(Due_CompressionManager));

        /// <summary>
        /// Defaults to continuing, so one unreadable file is logged and left out rather than
        /// aborting the whole archive.
        /// </summary>
        public Due_CompressionManager()
        {
            ContinueOnFileCompressionError = true;
        }

        /// <summary>
        /// Gets the maximum compression level allowed
        /// </summary>
        public int MaxCompressionLevel
        {
            // Upper bound fed to GetConstrainedCompressionLevel, so any requested level is limited
            // to at most 9.
            get { return 9; }
        }
        /// <summary>
        /// Gets the minimum compression level allowed
        /// </summary>
        public int MinCompressionLevel
        {
            // Lower bound fed to GetConstrainedCompressionLevel, so any requested level is limited
            // to at least 1.
            get { return 1; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether to continue the files compression without throwing
        /// an exception if an error occurrs during a single file compression. By default does not raise any
        /// exception preventing the compression of all the resources.
        /// </summary>
        public bool ContinueOnFileCompressionError { get; set; }

        /// <summary>
        /// Packs a whole directory (with its subdirs and all the contained files) into the destinationFile
        /// </summary>
        public void CompressFolder(string folderToCompress, FileInfo destinationFile, int compressionLevel)
        {
            // Passes null for both exclusion lists, so every subfolder and file is included.
            CompressFolder(folderToCompress, destinationFile, compressionLevel, null, null);
        }

        /// <summary>
        /// Packs a whole directory (with its subdirs and all the contained files) into the destinationFile
        /// </summary>
        public void CompressFolder(string folderToCompress, FileInfo destinationFile, int compressionLevel, Regex[] DirectoriesNotBackupedRegex, Regex[] FilesNotBackupedRegex)
        {
            CompressFolder(folderToCompress, destinationFile, compressionLevel, DirectoriesNotBackupedRegex, FilesNotBackupedRegex, null);

        }
        /// <summary>
        /// Packs a whole directory (with its subdirs and all the contained files) into the destinationFile
        /// </summary>
        public void CompressFolder(string folderToCompress, FileInfo destinationFile, int compressionLevel, Regex[] DirectoriesNotBackupedRegex, Regex[] FilesNotBackupedRegex, string comment)
        {
            _log.InfoFormat("Compressing folder '{0}' into file '{1}' at compression level {2}...", folderToCompress, destinationFile, compressionLevel);
            // File.Create overwrites any existing destination file, so an earlier archive at that
            // path is replaced.
            ZipOutputStream zStream = new ZipOutputStream(File.Create(destinationFile.FullName));
            try
            {

            // The comment is written only when it has content; a null or empty comment leaves the
            // archive without one.
            if (Due_StringUtils.HasContent(comment))
            {
                zStream.SetComment(comment);
            }
            zStream.SetLevel(GetConstrainedCompressionLevel(compressionLevel));


            // The same folder is passed as both root and current folder, so the root itself gets
            // the relative path "/" and its files are stored without a folder prefix.
            CompressFolder(folderToCompress, folderToCompress, zStream, DirectoriesNotBackupedRegex, FilesNotBackupedRegex);

            // Finish writes the end of the archive; the finally block still closes the stream if
            // the walk throws, so the file handle is released.
            zStream.Finish();
            }
            finally
            {
                zStream.Close();
            }

            _log.InfoFormat("Completed compression of folder '{0}' into file '{1}' at compression level {2}...", folderToCompress, destinationFile, compressionLevel);

        }

        /// <summary>
        /// Gets the specified compression level inside the bounds of the allowed compression levels
        /// </summary>
        public int GetConstrainedCompressionLevel(int compressionLevel)
        {
            // Passes the requested level with MinCompressionLevel and MaxCompressionLevel as
            // bounds, so every caller in this class sets the stream level through the same range.
            return Due_MathUtils.Constraint(compressionLevel, MinCompressionLevel, MaxCompressionLevel);
        }
        /// <summary>
        /// Packs a whole file into the destinationFile
        /// </summary>
        public void CompressFile(FileInfo sourceFile, FileInfo destinationFile, int compressionLevel, string comment)
        {
            _log.InfoFormat("Compressing file '{0}' into file '{1}' at compression level {2}...", sourceFile, destinationFile, compressionLevel);
            ZipOutputStream zStream = new ZipOutputStream(File.Create(destinationFile.FullName));
            try
            {
            if (Due_StringUtils.HasContent(comment))
            {
                zStream.SetComment(comment);
            }
            zStream.SetLevel(GetConstrainedCompressionLevel(compressionLevel));

            // A null relative path makes the entry name just the source file name, with no folder
            // part.
            AddFileToArchive(zStream, null, sourceFile.FullName);

            zStream.Finish();
            }
            finally
            {
                zStream.Close();
            }

            _log.InfoFormat("Completed compression of file '{0}' into file '{1}' at compression level {2}...", sourceFile, destinationFile, compressionLevel);
        }




        /// <summary>
        /// Decompress file at the specified destination
        /// </summary>
        public void DeflateFile(FileInfo sourceFile, FileInfo destinationFile)
        {
            if (sourceFile == null)
            {
                throw new ArgumentNullException("sourceFile", "Cannot decompress a null file");
            }

            if (sourceFile.Exists == false)
            {
                throw new ArgumentException("Source file doesn't exists", "sourceFile");
            }

            _log.InfoFormat("Decompressing file '{0}' (of size {2} bytes) into file '{1}'...", sourceFile, destinationFile, sourceFile.Length);

            using (Stream sourceStream = File.OpenRead(sourceFile.FullName))
            {
                using (ZipInputStream zipStream = new ZipInputStream(sourceStream))
                {
                    ZipEntry entry;
                    // Every entry found is written out to the same destinationFile path, with
                    // File.Create opened again for each one.
                    while ((entry = zipStream.GetNextEntry()) != null)
                    {
                        using (FileStream destinationStream = File.Create(destinationFile.FullName))
                        {
                        long size = entry.Size;

                        if (_log.IsDebugEnabled)
                        {
                            _log.DebugFormat("Decompressing on file '{0}' of size {1} bytes", destinationFile.FullName, size);
                        }
                        int bufferSize = 2048;
                        byte[] buffer = new byte[bufferSize];
                        int dataSize = 0;

                        // The first chunk is read before the loop so an empty entry writes
                        // nothing; later reads continue in 2048-byte chunks until Read returns 0.
                        dataSize = zipStream.Read(buffer, 0, buffer.Length);
                        if (dataSize > 0)
                        {
                            destinationStream.Write(buffer, 0, dataSize);
                            while (dataSize > 0)
                            {
                                dataSize = zipStream.Read(buffer, 0, buffer.Length);
                                destinationStream.Write(buffer, 0, dataSize);
                            }
                        }
                        destinationStream.Close();
                        }
                    }
                }
            }

            _log.InfoFormat("Completed decompression of file '{0}' (of size {2} bytes) into file '{1}' (of size {3} bytes) ", sourceFile, destinationFile, sourceFile.Length, destinationFile.Length);
        }

        /// <summary>
        /// Decompress file into the destinationFolder, by preserving the folder path
        /// </summary>
        public void Deflate(FileInfo sourceFile, DirectoryInfo destinationFolder)
        {
            if (sourceFile == null)
            {
                throw new ArgumentNullException("sourceFile", "Cannot decompress a null file");
            }

            if (sourceFile.Exists == false)
            {
                throw new ArgumentException("Source file doesn't exists: " + sourceFile.FullName, "sourceFile");
            }

            if (destinationFolder == null)
            {
                throw new ArgumentNullException("destinationFolder", "Cannot decompress the file '" + sourceFile.FullName + "' to a null folder");
            }

            // A missing destination folder is created up front so the paths built later have an
            // existing base.
            if (destinationFolder.Exists == false)
            {
                destinationFolder.Create();
            }

            Stream sourceStream = File.OpenRead(sourceFile.FullName);

            using (ZipInputStream zipStream = new ZipInputStream(sourceStream))
            {
                ZipEntry entry;
                while ((entry = zipStream.GetNextEntry()) != null)
                {
                    if (entry.IsFile)
                    {
                        // File entries whose name is null or empty are skipped entirely.
                        if (Due_StringUtils.HasContent(entry.Name))
                        {
                            // the entry name can start with a "\", which would be lost in the combine
                            string targetFilePath = GetTargetPath(destinationFolder, entry);
                            // Called with the full target path before File.Create, which needs the
                            // file's folder to exist for entries stored in subfolders.
                            MITEBEX_Utils.EnsureFolderForFile(targetFilePath);

                            using (FileStream streamWriter = File.Create(targetFilePath))
                            {
                                int size = 2048;
                                byte[] data = new byte[2048];
                                while (true)
                                {
                                    // Copies the current entry in 2048-byte chunks; Read returns 0
                                    // at the end of the entry, which ends the loop.
                                    size = zipStream.Read(data, 0, data.Length);
                                    if (size <= 0)
                                    {
                                        break;
                                    }
                                    streamWriter.Write(data, 0, size);
                                }
                                streamWriter.Close();
                            }
                        }
                    }
                    else if (entry.IsDirectory)
                    {
                        // Directory entries pass the same outside-the-folder check as file entries
                        // before any folder is created.
                        string directoryName = GetTargetPath(destinationFolder, entry);
                        if (!Directory.Exists(directoryName))
                        {
                            Directory.CreateDirectory(directoryName);
                        }
                    }


                }
                zipStream.Close();
            }
        }

        /// <summary>
        /// Builds the extraction path for an entry and refuses any that escape the destination
        /// folder.
        /// </summary>
        private static string GetTargetPath(DirectoryInfo destinationFolder, ZipEntry entry)
        {
            string basePath = Path.GetFullPath(destinationFolder.FullName);
            // The trailing separator keeps the prefix check exact: with base "C:\out\", a resolved
            // path "C:\out2\a.txt" does not start with the base, while without the separator
            // "C:\out" would match it.
            if (!basePath.EndsWith(Path.DirectorySeparatorChar.ToString()))
            {
                basePath += Path.DirectorySeparatorChar;
            }

            // GetFullPath resolves ".." segments, so entry "../x.txt" under base "C:\data\"
            // becomes "C:\x.txt", fails the ordinal, case-insensitive check and throws.
            string targetPath = Path.GetFullPath(Path.Combine(basePath, GetEntryName(entry)));
            if (!targetPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase))
            {
                throw new InvalidOperationException("The zip entry '" + entry.Name + "' points outside the destination folder '" + destinationFolder.FullName + "'");
            }

            return targetPath;
        }

        /// <summary>
        /// Turns the stored entry name into a relative Windows path; a null entry gives null.
        /// </summary>
        private static string GetEntryName(ZipEntry theEntry)
        {
            if (theEntry == null)
            {
                return null;
            }

            string entryName = theEntry.Name;
            // Zip names use "/" and may start with a separator; "/a/b.txt" becomes "a\b.txt", and
            // dropping the leading "\" keeps Path.Combine from treating the name as rooted and
            // discarding the base folder.
            entryName = entryName.Replace("/", "\\");
            if (entryName.StartsWith("\\"))
            {
                entryName = entryName.Remove(0, 1);
            }

            return entryName;
        }






        /// <summary>
        /// Depth-first walk: subfolders are handled before the files of the current folder, and
        /// RootFolder stays fixed so every entry name is relative to it.
        /// </summary>
        private void CompressFolder(string RootFolder, string CurrentFolder, ZipOutputStream zStream, Regex[] DirectoriesNotBackupedRegex, Regex[] FilesNotBackupedRegex)
        {
            string[] SubFolders = Directory.GetDirectories(CurrentFolder);
            foreach (string Folder in SubFolders)
            {

                bool includeFolder = true;
                if (DirectoriesNotBackupedRegex != null)
                {
                    // Each exclusion pattern is tested against the full subfolder path; a match
                    // skips that folder and everything below it.
                    includeFolder = !Due_StringUtils.AtLeastOneMatches(DirectoriesNotBackupedRegex, Folder);

                }

                if (includeFolder)
                {
                    CompressFolder(RootFolder, Folder, zStream, DirectoriesNotBackupedRegex, FilesNotBackupedRegex);
                }
            }

            // The root prefix is cut from the current path: root "C:\src" and current "C:\src\a"
            // give "\a/", while the root itself gives "/".
            string relativePath = CurrentFolder.Substring(RootFolder.Length) + "/";

            if (relativePath.Length > 1)
            {
                ZipEntry entry = new ZipEntry(relativePath);
                entry.DateTime = DateTime.Now;
            }

            string[] Files = Directory.GetFiles(CurrentFolder);
            // A folder with no files gets a single entry holding only its relative path, so an
            // empty folder still appears in the archive; its subfolders were already handled
            // above.
            if ((Files == null) || (Files.Length == 0))
            {
                ZipEntry entry = new ZipEntry(relativePath);
                entry.DateTime = DateTime.Now;
                zStream.PutNextEntry(entry);
                return;
            }

            foreach (string file in Files)
            {
                bool includeFile = true;
                if (FilesNotBackupedRegex != null)
                {
                    // File patterns are matched against the full file path; a matching file is
                    // left out without any entry.
                    includeFile = !Due_StringUtils.AtLeastOneMatches(FilesNotBackupedRegex, file);
                }

                if (includeFile)
                {
                    AddFileToArchive(zStream, relativePath, file);
                }
            }
        }

        private bool AddFileToArchive(ZipOutputStream zStream, string relativePath, string file)
        {
            try
            {
                FileInfo fi = new FileInfo(file);

                // Names longer than "/" are prefixed with the relative folder, so "report.txt" in
                // "\a/" becomes "\a/report.txt", while root files and CompressFile keep the bare
                // file name.
                string entryName = (relativePath != null && relativePath.Length > 1 ? relativePath : string.Empty) + Path.GetFileName(file);

                ZipEntry entry = new ZipEntry(entryName);
                entry.DateTime = DateTime.Now;
                // The entry size is taken from the file length before the data is written.
                entry.Size = fi.Length;

                zStream.PutNextEntry(entry);
                byte[] buffer = new byte[4096];


                using (FileStream fs = File.OpenRead(file))
                {
                    int sourceBytes;
                    // Streams the file in 4096-byte chunks straight into the current zip entry
                    // until Read returns 0.
                    do
                    {
                        sourceBytes = fs.Read(buffer, 0, buffer.Length);
                        if (sourceBytes > 0)
                        {
                            zStream.Write(buffer, 0, sourceBytes);
                        }
                    } while (sourceBytes > 0);
                }
                return true;
            }
            catch (Exception ex)
            {
                // With the flag set the error is logged and false is returned, so the walk goes on
                // with the next file; otherwise the exception is thrown again and the archive
                // build stops.
                if (ContinueOnFileCompressionError)
                {
                    _log.Error("AddFileToArchive: " + ex.Message, ex);
                    return false;
                }

                throw ex;
            }
        }

    }
}
