/*
 * Declares the contract for a folder compressor that writes into a destination file at an integer
 * level; the second overload also takes regex arrays for directories and files.
 */
using System.IO;
using Due.Sys;
using Due.Globalization;
using Due.Utils;
using Due.Events;
using System.Text.RegularExpressions;

namespace Due.Compression {
  public interface Due_ICompressionManager : Due_IBaseManager, Due_INotConfigurableManager, Due_IHasSettingsCollection, Due_IDiagnosable, Due_ILocalizedStringProvider, Due_ISettingsRetriever {
    void CompressFolder(string folderToCompress, FileInfo destinationFile, int compressionLevel);
    void CompressFolder(string folderToCompress, FileInfo destinationFile, int compressionLevel, Regex[] DirectoriesNotBackupedRegex, Regex[] FilesNotBackupedRegex);
  }

}
