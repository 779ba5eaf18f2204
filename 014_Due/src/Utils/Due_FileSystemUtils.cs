/*
 * Provides file and folder helpers: cleaning names, collecting only paths that exist, finding a
 * file across candidate folders, emptying folders, reading whole streams, removing duplicate lines
 * and opening Explorer. The only shared state is the static log4net logger. The Safe methods catch
 * exceptions, log them and return false instead of throwing. Rewriting a file in place copies it
 * to a ".tmp" sibling, closes both streams, deletes the original and then renames the copy.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;

using Due.Utils;

using log4net;

namespace Due.Utils
{
  public static class Due_FileSystemUtils
  {
    #region Attributes

    private static ILog _log = LogManager.GetLogger(typeof(Due_FileSystemUtils));

    #endregion

    #region Protected Method

    private const int CSIDL_PROGRAMS = 0x0002;
    private const int CSIDL_COMMON_PROGRAMS = 0x0017;
    private const int CSIDL_COMMON_DESKTOPDIRECTORY = 0x0019;
    [DllImport("shell32.dll", EntryPoint = "SHGetSpecialFolderPath")]
    private static extern bool SHGetSpecialFolderPath(IntPtr hwndOwner, [Out] StringBuilder lpszPath, int nFolder, bool fCreate);

    #endregion

    #region Methods

    public static string SanitizeFileName(string src, string substitutionString)
    {
      // Escaping keeps characters such as the backslash literal inside the bracket class built on
      // the next line.
      String invalidChars = Regex.Escape(new String(Path.GetInvalidFileNameChars()));
      String invalidCharsRegEx = String.Format(@"[{0}]", invalidChars);
      // Each invalid character is replaced on its own, so on Windows "a:b?c" with "_" becomes
      // "a_b_c".
      return Regex.Replace(src, invalidCharsRegEx, substitutionString);
    }
    
    public static void AddFilePathIfExists(this System.Collections.Generic.List<String> targetFilePaths, String filePathToAdd)
    {
      if (targetFilePaths == null) throw new ArgumentNullException("targetFilePaths", "Cannot add a file path to the given null list");

      // A null or missing path is skipped silently. A path already in the list is added again,
      // because no duplicate check is made.
      if (filePathToAdd != null)
      {
        if (File.Exists(filePathToAdd) == true)
        {
          targetFilePaths.Add(filePathToAdd);
        }
      }
    }

    public static void AddFilePathIfExists(this System.Collections.Generic.List<String> targetFilePaths, FileInfo filePathToAdd)
    {
      if (targetFilePaths == null) throw new ArgumentNullException("targetFilePaths", "Cannot add a file path to the given null list");
      
      if (filePathToAdd != null)
      {
        if (filePathToAdd.Exists == true)
        {
          targetFilePaths.Add(filePathToAdd.FullName);
        }
      }
    }

    /// <summary>
    /// Add the file full paths to the targetFilePaths list.
    /// Safe if the file paths to add are null or do not exist.
    /// </summary>
    /// <param name="targetFilePaths"></param>
    /// <param name="filePathsToAdd"></param>
    public static void AddFilePathsIfExists(this System.Collections.Generic.List<String> targetFilePaths, System.Collections.Generic.IEnumerable<String> filePathsToAdd)
    {
      if (targetFilePaths == null) throw new ArgumentNullException("targetFilePaths", "Cannot add file paths to the given null list");

      if (filePathsToAdd == null) return;

      // Each entry goes through the single-path overload, so null or missing entries are dropped
      // one by one.
      foreach (var filePathToAdd in filePathsToAdd)
      {
        AddFilePathIfExists(targetFilePaths, filePathToAdd);
      }
    }

    public static String SearchFile(String fileToSearch, System.Collections.Generic.IEnumerable<String> candidatePaths)
    {
      if (candidatePaths == null) throw new ArgumentNullException("candidatePaths", "Cannot search a file inside a null list of candidate paths");
      if (Due_StringUtils.HasContent(fileToSearch) == false) throw new ArgumentNullException("fileToSearch", "Cannot search a null or empty file");

      // Candidates are tried in enumeration order and the first existing match wins. If none
      // exists the method logs it and returns null.
      foreach (var candidatePath in candidatePaths)
      {
        String fileFullPath = Path.Combine(candidatePath, fileToSearch);
        if (File.Exists(fileFullPath) == true)
        {
          _log.Info("File found in path: " + fileFullPath);
          return fileFullPath;
        }
        
        _log.Debug("File not found in path: " + fileFullPath);
      }

      _log.Debug("File not found: " + fileToSearch);

      return null;
    }

    public static IEnumerable<DirectoryInfo> ApplyGlobalDirectoriesFilter(this DirectoryInfo[] directoriesList)
    {
      if (directoriesList == null) return null;

      var filteredDirectories = new List<DirectoryInfo>();
      foreach (var di in directoriesList)
      {
        // Matching ignores case, so ".SVN" is excluded too. A null array in gives null out, and
        // otherwise a new list is returned.
        if (di.Name.Equals(".svn", StringComparison.InvariantCultureIgnoreCase) == true) continue;
        if (di.Name.Equals("_svn", StringComparison.InvariantCultureIgnoreCase) == true) continue;

        filteredDirectories.Add(di);
      }

      return filteredDirectories;
    }

    public static void EmptyFolder(DirectoryInfo folderToEmpty)
    {
      if (folderToEmpty == null) throw new ArgumentNullException("folderToEmpty", "Cannot empty a null folder");
      if (folderToEmpty.Exists == false) throw new ArgumentException(String.Format("Cannot empty the not-existing folder '{0}'", folderToEmpty), "folderToEmpty");

      if (_log.IsDebugEnabled == true)
        _log.Debug("Started emptying folder " + folderToEmpty.FullName);

      // Filtered folders are not deleted, so any .svn or _svn folders and their contents survive
      // emptying. The folder itself always remains.
      var directories = folderToEmpty.GetDirectories().ApplyGlobalDirectoriesFilter();
      foreach (var directory in directories)
      {
        if (_log.IsDebugEnabled == true)
          _log.Debug("Deleting folder " + directory.FullName);

        // Recursive delete removes each subfolder with everything inside it.
        directory.Delete(true);
      }

      // Only files directly inside the folder are left at this point, because the subfolders were
      // removed above.
      foreach (var file in folderToEmpty.GetFiles())
      {
        if (_log.IsDebugEnabled == true)
          _log.Debug("Deleting file " + file.FullName);

        file.Delete();
      }

      if (_log.IsDebugEnabled == true)
        _log.Debug("Completed emptying folder " + folderToEmpty.FullName);
    }

    public static byte[] ReadFully(string filePath)
    {
      byte[] fileContent;
      // FileShare.ReadWrite lets the file be read while other processes hold it open for writing.
      // The using block closes the file even if reading fails.
      using (FileStream input = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
      {
        fileContent = ReadFully(input);
      }
      return fileContent;
    }

    /// <summary>
    /// Reads from the stream's current position until Read returns 0, in 32 KB chunks. The stream
    /// is not disposed here, so the caller still owns it.
    /// </summary>
    public static byte[] ReadFully(System.IO.Stream stream)
    {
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

    public static void RemoveDuplicatedConsecutiveLinesFromFile(String filePath)
    {
      StreamReader reader = new StreamReader(File.OpenRead(filePath));

      String tmpFilePath = filePath + ".tmp";
      StreamWriter writer = new StreamWriter(File.OpenWrite(tmpFilePath));

      // Both streams must be closed before the delete below, or the original file would still be
      // in use.
      CopyLinesRemovingConsecutiveDuplicates(reader, writer);

      writer.Flush();
      writer.Close();

      reader.Close();

      // The original is deleted before the move because File.Move does not overwrite an existing
      // target.
      File.Delete(filePath);

      File.Move(tmpFilePath, filePath);
    }
    
    /// <summary>
    /// http://stackoverflow.com/questions/7111339/removing-duplicate-lines-from-file
    /// </summary>
    /// <param name="reader"></param>
    /// <param name="writer"></param>
    public static void CopyLinesRemovingConsecutiveDuplicates(TextReader reader, TextWriter writer)
    {
      String line;
      // Starting from null means the first line is always written, since ReadLine never returns
      // null for a line it read. The comparison is ordinal and case-sensitive. For example, a, a,
      // b, a becomes a, b, a.
      String previousLine = null;
      while ((line = reader.ReadLine()) != null)
      {
        if (line != previousLine)
        {
          writer.WriteLine(line);
          previousLine = line;
        }
      }
    }

    /// <summary>
    /// http://stackoverflow.com/questions/7111339/removing-duplicate-lines-from-file
    /// </summary>
    /// <param name="reader"></param>
    /// <param name="writer"></param>
    public static void CopyLinesRemovingAllDuplicates(TextReader reader, TextWriter writer)
    {
      String line;
      HashSet<String> seen = new HashSet<String>();
      while ((line = reader.ReadLine()) != null)
        if (seen.Add(line))
          writer.WriteLine(line);
    }

    public static void ExplorePath(string pathToExplore)
    {
      var explorerProcess = new Process();
      explorerProcess.StartInfo.FileName = GetExplorerPath();
      explorerProcess.StartInfo.Arguments = pathToExplore;
        
      // The process is started and not waited on.
      explorerProcess.Start();
    }
    
    public static string GetExplorerPath()
    {
      string sPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Windows);
      String fileFullLocation = Path.Combine(sPath, "explorer.exe");
      return fileFullLocation;
    }

    public static bool SafeDeleteFile(string filePath)
    {
      try
      {
        _log.Warn("Deleting file " + filePath);

        // File.Delete does not throw for a file that does not exist, so that case still returns
        // true.
        File.Delete(filePath);

        _log.Warn("Deleted file " + filePath);        

        return true;
      }
      catch (Exception exc)
      {
        // Every exception, including access and I/O errors, is logged at Error level and reported
        // as false.
        _log.Error("Failed deleting file " + filePath, exc);
        return false;
      }
    }
    
    public static bool SafeDelete(this System.IO.FileInfo f)
    {
      // A null FileInfo returns false without logging anything.
      if (f == null) return false;
      return SafeDeleteFile(f.FullName);
    }

    /// <summary>
    /// Check if the given shortcutName exists in desktop.
    /// </summary>
    /// <param name="shortcutName"></param>
    /// <returns></returns>
    public static bool ExistShortcutInDesktop(string shortcutName)
    {
      return ExistShortcut(shortcutName, System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop));
    }

    /// <summary>
    /// Check if the given shortcutName exists.
    /// </summary>
    /// <param name="shortcutName"></param>
    /// <param name="shortcutPath"></param>
    /// <returns></returns>
    public static bool ExistShortcut(string shortcutName, string shortcutPath)
    {
      // The extension check is case-sensitive, so a name ending in ".LNK" also gets ".lnk"
      // appended.
      if (false == shortcutName.EndsWith(".lnk"))
      {
        shortcutName += ".lnk";
      }
      
      String shortcutFullName = Path.Combine(shortcutPath, shortcutName);
      return File.Exists(shortcutFullName);
    }

    /// <summary>
    /// 
    /// </summary>
    /// <param name="folderPath"></param>
    /// <returns>True if the folder was creating, false otherwise.</returns>
    public static bool SafeCreateFolderIfNeeded(String folderPath)
    {
      // The result is true only when this call created the folder. A blank path, an existing
      // folder and a failure all return false, and a failure is also logged.
      if (String.IsNullOrWhiteSpace(folderPath) == true) return false;

      try
      {
        if (Directory.Exists(folderPath) == false)
        {
          Directory.CreateDirectory(folderPath);
          return true;
        }
        return false;
      }
      catch (Exception exc)
      {
        _log.Error("SafeCreateFolderIfNeeded", exc);
        return false;
      }

    }
    
    #endregion
  }
}
