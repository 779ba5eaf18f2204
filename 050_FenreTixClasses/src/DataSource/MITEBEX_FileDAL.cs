/*
 * Each item is kept as one XML file in the repository folder, named from its key text plus
 * ItemFileExtension, with backups and resources stored as sibling files under derived names. The
 * base class resolves RepositoryBaseFolderPath and performs the saves, calling the two path
 * methods defined here. Load, delete, existence checks and key listing here map straight onto file
 * operations on those same paths. Key listing rebuilds codes from file names by stripping the
 * extension, so the naming scheme must stay reversible.
 */
using System;
using System.Linq;
using System.Xml;
using System.IO;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.DataSource
{
    /// <summary>
    /// Bridges a file system, exposing a file as a DAL
    /// </summary>
    public class MITEBEX_FileDAL : MITEBEX_FSDAL
    {
        public MITEBEX_FileDAL(MITEBEX_IService environmentHook)
            : base(environmentHook)
        { }

        /// <summary>
        /// Initializes a new <see cref="MITEBEX_FileDAL"/>
        /// </summary>
        public MITEBEX_FileDAL(
            MITEBEX_IService environmentHook,
            string repositoryBaseFolderPath,
            MITEBEX_FSDALAutoConfigMode repositoryAutoConfigMode
            )
            : base(environmentHook, repositoryBaseFolderPath, repositoryAutoConfigMode)
        { }


        #region pure_file_system_operations

        /// <summary>
        /// Maps a key to its item file. For example, base folder C:\repo, key text A1 and extension
        /// .xml give C:\repo\A1.xml. The base-class saves, QueryKeys and every item operation here
        /// rely on this mapping, so changing it leaves existing files unreachable.
        /// </summary>
        public override string GetFileFullPathForItemKey(MITEBEX_ICode key)
        {
            if (key == null) { throw new MITEBEX_ArgumentException(1238, "Cannot get the file full path for the given key '" + key + "'", "key"); }

            return Path.Combine(this.RepositoryBaseFolderPath, key.ToString() + this.ItemFileExtension);
        }
        #endregion

        #region execute_operations
        protected override bool ExecuteCheckDataExistence(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            string fileName = this.GetFileFullPathForItemKey(key);
            return File.Exists(fileName);
        }


        /// <summary>
        /// Backups sit in the same folder as items, named from the backup code's text plus
        /// BackupFileExtension; the base-class backup save keeps advancing the tick token until
        /// this path does not yet exist.
        /// </summary>
        public override string GetDateTimeBasedBackupFullFileName(MITEBEX_IBackupCode backupKey)
        {
            if (backupKey == null) { throw new MITEBEX_ArgumentException(1271, "Cannot get the file full path for the given backup key '" + backupKey + "'", "backupKey"); }

            return Path.Combine(this.RepositoryBaseFolderPath, backupKey.ToString() + this.BackupFileExtension);
        }

        protected override XmlNode ExecuteLoadData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            string fileName = this.GetFileFullPathForItemKey(key);

            XmlDocument doc = MITEBEX_UtilsXml.GetDomFromFile(fileName);

            return doc.DocumentElement;
        }


        /// <summary>
        /// File.Delete does not throw when the file is absent. Backup and resource files for the
        /// same key are left in place.
        /// </summary>
        protected override void ExecuteDeleteData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            string fullFileName = this.GetFileFullPathForItemKey(key);
            File.Delete(fullFileName);
            return;
        }


        protected override MITEBEX_ICode[] ExecuteGetAllKeys()
        {
            // A wildcard pattern with a three-character extension can also match longer extensions
            // on Windows, so the EndsWith filter keeps only names that really end with
            // ItemFileExtension.
            string[] filenames = Directory.GetFiles(this.RepositoryBaseFolderPath, "*" + this.ItemFileExtension)
                .Where(f => f.EndsWith(this.ItemFileExtension, StringComparison.OrdinalIgnoreCase)).ToArray();
            MITEBEX_ICode[] ret = new MITEBEX_ICode[filenames.Length];
            int index = 0;
            foreach (string filename in filenames)
            {
                FileInfo fileInfo = new FileInfo(filename);
                // The key text is the file name without the extension, e.g. A1.xml gives A1, which
                // GetNewCode turns back into a code.
                string keyFragment = fileInfo.Name.Replace(this.ItemFileExtension, "");
                ret[index] = this.GetNewCode(keyFragment);
                index++;
            }

            return ret;
        }

        protected override MITEBEX_IAuthorizationManager GetAuthorizationManager()
        {
            return null;
        }

        /// <summary>
        /// Backup file names are expected to be the item key text, a dot, a token, then
        /// BackupFileExtension. For key A1, extension .bak and file A1.T.bak, the pattern is
        /// A1.*.bak and the Substring cuts out T, which is turned back into a backup code.
        /// </summary>
        public override MITEBEX_IBackupCode[] GetAllBackupCodes(MITEBEX_IBackupableCode itemKey)
        {
            string fileNameB100pattern = itemKey + ".";
            string ext = this.BackupFileExtension;
            string searchPattern = fileNameB100pattern + "*" + ext;

            string[] fileNames = Directory.GetFiles(this.RepositoryBaseFolderPath, searchPattern);
            MITEBEX_IBackupCode[] ret = new MITEBEX_IBackupCode[fileNames.Length];
            int index = 0;
            foreach (string item in fileNames)
            {
                FileInfo info = new FileInfo(item);
                string name = info.Name;
                string keyFragment = name.Substring(fileNameB100pattern.Length, name.Length - ext.Length - fileNameB100pattern.Length);

                MITEBEX_IBackupCode ck = itemKey.GetBackupCodeForToken(keyFragment);
                ret[index] = ck;
                index++;
            }

            return ret;
        }


        public override bool CheckBackupDataExistence(MITEBEX_IBackupCode backupKey)
        {
            string fileName = this.GetDateTimeBasedBackupFullFileName(backupKey);
            return File.Exists(fileName);
        }


        public override XmlNode LoadBackupData(MITEBEX_IBackupCode backupKey)
        {
            string backupFileName = this.GetDateTimeBasedBackupFullFileName(backupKey);
            XmlDocument doc = MITEBEX_UtilsXml.GetDomFromFile(backupFileName);
            return doc.DocumentElement;
        }

        /// <summary>
        /// A backup that is already gone is ignored rather than reported.
        /// </summary>
        public override void DeleteBackupData(MITEBEX_IBackupCode backupKey)
        {
            string backupFilePath = this.GetDateTimeBasedBackupFullFileName(backupKey);
            if (File.Exists(backupFilePath))
            {
                File.Delete(backupFilePath);
            }

            return;
        }




        /// <summary>
        /// Returns null, not an empty array, so callers must check for null.
        /// </summary>
        public override MITEBEX_ICode[] GetAllResourcesCodes(MITEBEX_ICode itemCode)
        {
            return null;
        }


        /// <summary>
        /// When generateNewResourceCodeIfNotFound is true, a resource object is returned for the
        /// computed path even though no file exists there yet; otherwise a missing file gives null.
        /// </summary>
        public override MITEBEX_ICode FindResourceByCode(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode, bool generateNewResourceCodeIfNotFound)
        {
            string resourceFilename = this.GetResourceFileFullPathForItemKey(itemCode, resourceCode);
            if (File.Exists(resourceFilename) || generateNewResourceCodeIfNotFound)
            {
                return new MITEBEX_FSResource(new FileInfo(resourceFilename), resourceCode.Value);
            }
            return null;
        }

        /// <summary>
        /// Null content deletes the resource file instead of writing it. In both cases the returned
        /// array holds the single resource object built for the path, and a null resourceCode
        /// returns null.
        /// </summary>
        public override MITEBEX_ICode[] SaveResource(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode, System.IO.MemoryStream resourceContent)
        {
            if (resourceCode == null) { return null; }

            string resourceFilename = this.GetResourceFileFullPathForItemKey(itemCode, resourceCode);
            MITEBEX_FSResource fsResource = new MITEBEX_FSResource(new FileInfo(resourceFilename), resourceCode.Value);

            if (resourceContent == null)
            {
                File.Delete(resourceFilename);
            }
            else
            {
                byte[] arrayCode = resourceContent.ToArray();
                File.WriteAllBytes(resourceFilename, arrayCode);
            }

            return new MITEBEX_ICode[] { fsResource };
        }

        public override void DeleteResource(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode)
        {
            if (resourceCode == null) { return; }
            string resourceFilename = this.GetResourceFileFullPathForItemKey(itemCode, resourceCode);
            if (File.Exists(resourceFilename))
            {
                File.Delete(resourceFilename);
            }

            return;
        }

        /// <summary>
        /// A resource path is the item file path plus a dot and the resource code value, e.g.
        /// C:\repo\A1.xml.logo.
        /// </summary>
        public string GetResourceFileFullPathForItemKey(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode)
        {
            return this.GetFileFullPathForItemKey(itemCode) + "." + resourceCode.Value;
        }
        #endregion
    }
}
