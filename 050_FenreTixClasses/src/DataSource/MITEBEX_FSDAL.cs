using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;
using System.IO;
using System.Linq.Expressions;

using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Security;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Services;
using FenreTix.Classes.Web;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.DataSource
{
    /// <summary>
    /// Base type for File System (FS) Data Access Layer (DAL)
    /// </summary>
    public abstract class MITEBEX_FSDAL : MITEBEX_DAL
    {
        #region const_strings
        private const string _repositoryBaseFolderPathTagName = "repositoryBaseFolderPath";
        private const string _repositoryAutoConfigModeTagName = "repositoryAutoConfigMode";
        private const string _itemFileExtensionTagName = "itemFileExtension";
        private const string _itemBackupFileExtensionTagName = "itemBackupFileExtension";
        public const string EXTENSION_BREAKER = ".";
        #endregion

        #region private_fields
        private string _repositoryBaseFolderPath;
        private string _repositoryRelativeBaseFolderPath = "";
        protected MITEBEX_FSDALAutoConfigMode _repositoryAutoConfigMode;
        #endregion

        #region constructors
        /// <summary>
        /// Initializes a new <see cref="MITEBEX_FSDAL"/> from an <see cref="MITEBEX_IService"/> attached to the run-time environment
        /// </summary>
        public MITEBEX_FSDAL(MITEBEX_IService environmentHook)
            : base(environmentHook)
        { }

        /// <summary>
        /// Initializes a new <see cref="MITEBEX_FSDAL"/>
        /// </summary>
        public MITEBEX_FSDAL(MITEBEX_IService environmentHook,
            string repositoryBaseFolderPath,
            MITEBEX_FSDALAutoConfigMode repositoryAutoConfigMode
            )
            : base(environmentHook)
        {
            this.SetRepositoryRelativeBaseFolderPath(repositoryBaseFolderPath, repositoryAutoConfigMode);
        }
        #endregion

        #region xml_serialization

        /// <summary>
        /// Serialize this object into the given XML
        /// </summary>
        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);

            if (!this.IsValid) { throw new MITEBEX_InvalidOperationException(1246, "Cannot serialize an invalid " + this.GetType() + "(" + this + ")"); }

            this.SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _repositoryRelativeBaseFolderPath, MITEBEX_FSDAL._repositoryBaseFolderPathTagName);
            this.SerializationProcessor.SerializeIntoXmlNode(parentNode, _repositoryAutoConfigMode, MITEBEX_FSDAL._repositoryAutoConfigModeTagName);
            this.SerializationProcessor.SerializeIntoXmlNode_String(parentNode, this.ItemFileExtension, MITEBEX_FSDAL._itemFileExtensionTagName);
            this.SerializationProcessor.SerializeIntoXmlNode_String(parentNode, this.BackupFileExtension, MITEBEX_FSDAL._itemBackupFileExtensionTagName);
        }

        /// <summary>
        /// Initializes this object from the given XML node
        /// </summary>
        public override void FromXmlNode(XmlNode nodo)
        {
            base.FromXmlNode(nodo);

            string repositoryBaseFolderPath = "";
            repositoryBaseFolderPath = this.SerializationProcessor.FromParentXmlNode<string>(nodo, repositoryBaseFolderPath, MITEBEX_FSDAL._repositoryBaseFolderPathTagName, string.Empty);

            MITEBEX_FSDALAutoConfigMode repositoryAutoConfigMode = MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstBinPath;
            repositoryAutoConfigMode = this.SerializationProcessor.FromParentXmlNode<MITEBEX_FSDALAutoConfigMode>(nodo, repositoryAutoConfigMode, MITEBEX_FSDAL._repositoryAutoConfigModeTagName, MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstBinPath);

            this.ItemFileExtension = this.SerializationProcessor.FromParentXmlNode_String(nodo, MITEBEX_FSDAL._itemFileExtensionTagName, string.Empty);
            if (!MITEBEX_Utils.HasReadableContent(this.ItemFileExtension)) { throw new MITEBEX_InvalidOperationException(2013, "Cannot use an empty item file extension"); }

            this.BackupFileExtension = this.SerializationProcessor.FromParentXmlNode_String(nodo, MITEBEX_FSDAL._itemBackupFileExtensionTagName, string.Empty);
            if (!MITEBEX_Utils.HasReadableContent(this.BackupFileExtension)) { throw new MITEBEX_InvalidOperationException(2014, "Cannot use an empty item backup file extension"); }

            this.SetRepositoryRelativeBaseFolderPath(repositoryBaseFolderPath, repositoryAutoConfigMode);
        }
        #endregion

        #region properties

        /// <summary>
        /// Full path to the repository folder for this <see cref="MITEBEX_FSDAL"/>
        /// </summary>
        public string RepositoryBaseFolderPath { get { return _repositoryBaseFolderPath; } }

        /// <summary>
        /// Relative path to the repository folder for this <see cref="MITEBEX_FSDAL"/>
        /// </summary>
        public string RepositoryRelativeBaseFolderPath { get { return _repositoryRelativeBaseFolderPath; } }

        /// <summary>
        /// True if the relative path to the repository for this <see cref="MITEBEX_FSDAL"/>
        /// is implicitly or explicitly configured as a relative path
        /// </summary>
        public bool RepositoryRelativeBaseFolderPathIsRelative { get { return this.RepositoryRelativeBaseFolderPathIsImplicitRelative || this.RepositoryRelativeBaseFolderPathIsExplicitRelative; } }

        /// <summary>
        /// True if the relative path to the repository for this <see cref="MITEBEX_FSDAL"/>
        /// has been explicitly configured as a relative path (starting with "~\")
        /// </summary>
        private bool RepositoryRelativeBaseFolderPathIsExplicitRelative { get { return _repositoryRelativeBaseFolderPath.StartsWith("~\\"); } }

        /// <summary>
        /// True if the relative path to the repository for this <see cref="MITEBEX_FSDAL"/>
        /// has been implicitly configured as a relative path (empty path)
        /// </summary>
        private bool RepositoryRelativeBaseFolderPathIsImplicitRelative { get { return !MITEBEX_Utils.HasReadableContent(_repositoryRelativeBaseFolderPath); } }

        /// <summary>
        /// Common root extensions for files in this <see cref="MITEBEX_FSDAL"/>
        /// </summary>
        public string ItemFileExtension { get; set; }

        /// <summary>
        /// Common extension for backup files in this <see cref="MITEBEX_FSDAL"/>
        /// </summary>
        public string BackupFileExtension { get; set; }
        #endregion

        #region object_comparison
        public override string ToString()
        {
            return base.ToString() + "(Repository=" + this.RepositoryBaseFolderPath + ")";
        }
        #endregion

        /// <summary>
        /// Common part of the constructor, that should NOT be used from constructors of derived types
        /// </summary>
        /// <param name="repositoryBaseFolderPath">Relative or absolute path to the base folder for the file based repository of this <see cref="MITEBEX_FSDAL"/></param>
        private void SetRepositoryRelativeBaseFolderPath(string repositoryBaseFolderPath, MITEBEX_FSDALAutoConfigMode repositoryAutoConfigMode)
        {
            if (repositoryBaseFolderPath == null) { throw new MITEBEX_ArgumentNullException(1243, MITEBEX_FSDAL._repositoryBaseFolderPathTagName, "Cannot initialize a '" + GetType() + "' with a null path"); }

            _repositoryRelativeBaseFolderPath = repositoryBaseFolderPath;
            _repositoryAutoConfigMode = repositoryAutoConfigMode;

            switch (_repositoryAutoConfigMode)
            {
                case MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstBinPath:
                    if (this.RepositoryRelativeBaseFolderPathIsRelative)
                    {
                        string binPath = MITEBEX_AssemblyHelper.GetEntryAssemblyLocation(true);


                        FileInfo fileInfo = new FileInfo(binPath);
                        if (this.RepositoryRelativeBaseFolderPathIsExplicitRelative)
                        {
                            _repositoryBaseFolderPath = System.IO.Path.Combine(fileInfo.Directory.FullName, _repositoryRelativeBaseFolderPath.Substring(2, _repositoryRelativeBaseFolderPath.Length - 2));
                        }
                        else
                        {
                            _repositoryBaseFolderPath = System.IO.Path.Combine(fileInfo.Directory.FullName, _repositoryRelativeBaseFolderPath);
                        }
                    }
                    else
                    {
                        _repositoryBaseFolderPath = _repositoryRelativeBaseFolderPath;
                    }
                    return;
                case MITEBEX_FSDALAutoConfigMode.RelativePathMustBeResolvedAgainstApplicationLocationDescriptor:
                    if (this.RepositoryRelativeBaseFolderPathIsRelative)
                    {
                        MITEBEX_ApplicationLocationDescriptor ald = ((MITEBEX_IServiceProvider)this.Parent).FindService<MITEBEX_ApplicationLocationDescriptor>();
                        if (ald == null) { throw new MITEBEX_InvalidOperationException(1280, "Cannot resolve the location of the repository, since a " + typeof(MITEBEX_ApplicationLocationDescriptor) + " was not found"); }

                        DirectoryInfo directoryInfo = new DirectoryInfo(ald.ApplicationFolderPath);
                        if (this.RepositoryRelativeBaseFolderPathIsExplicitRelative)
                        {
                            _repositoryBaseFolderPath = System.IO.Path.Combine(directoryInfo.FullName, _repositoryRelativeBaseFolderPath.Substring(2, _repositoryRelativeBaseFolderPath.Length - 2));
                        }
                        else
                        {
                            _repositoryBaseFolderPath = System.IO.Path.Combine(directoryInfo.FullName, _repositoryRelativeBaseFolderPath);
                        }
                    }
                    else
                    {
                        _repositoryBaseFolderPath = _repositoryRelativeBaseFolderPath;
                    }
                    break;
                default:
                    throw new MITEBEX_InvalidOperationException(125, "Unsupported mode " + _repositoryAutoConfigMode);
            }

            return;
        }

        #region execute_operations
        protected override MITEBEX_IBackupCode[] ExecuteSaveData(XmlNode o, MITEBEX_ICode key, MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity)
        {
            List<MITEBEX_IBackupCode> backupKeys = new List<MITEBEX_IBackupCode>();
            switch (saveMode)
            {
                case MITEBEX_DataSourceSaveMode.DontAllowOverwrite:
                    ExecuteSaveData_DontAllowOverwrite(o, key, identity);
                    break;
                case MITEBEX_DataSourceSaveMode.AllowOverwrite:
                    ExecuteSaveData_AllowOverwrite(o, key, identity);
                    break;
                case MITEBEX_DataSourceSaveMode.AllowOverwriteWithBackup:
                    if (!(key is MITEBEX_IBackupableCode))
                    {
                        throw new MITEBEX_ArgumentException(1277, "Cannot save in backup mode, because a " + typeof(MITEBEX_IBackupableCode) + " code is requested, but a " + key.GetType() + " was given: " + key, "key");
                    }
                    MITEBEX_IBackupCode backupKey = this.ExecuteSaveData_AllowOverwriteWithBackup(o, (MITEBEX_IBackupableCode)key, identity);
                    if (backupKey != null)
                    {
                        backupKeys.Add(backupKey);
                    }

                    break;
            }

            return backupKeys.ToArray();
        }


        /// <summary>
        /// Saves the given item in the data source,
        /// and configures the return value with information about the resulting backup entity, if any
        /// </summary>
        protected virtual MITEBEX_IBackupCode ExecuteSaveData_AllowOverwriteWithBackup(XmlNode o, MITEBEX_IBackupableCode key, MITEBEX_IIdentityProfile identity)
        {
            string filePath = this.GetFileFullPathForItemKey(key);
            MITEBEX_Utils.EnsureFolderForFile(filePath);
            MITEBEX_IBackupCode backupCode = null;
            if (File.Exists(filePath))
            {
                long backupTicks = System.DateTime.Now.Ticks;
                string backUpFullFilePath;
                do
                {
                    // a backup made in the same tick moves on to the next free one
                    string backupToken = (backupTicks++).ToString().PadLeft(MITEBEX_PrefixedTimeCode.DATE_TIME_TICKS_LENGTH, '0');
                    backupCode = key.GetBackupCodeForToken(backupToken);
                    backUpFullFilePath = this.GetDateTimeBasedBackupFullFileName(backupCode);
                } while (File.Exists(backUpFullFilePath));
                MITEBEX_Utils.EnsureFolderForFile(backUpFullFilePath);
                File.Copy(filePath, backUpFullFilePath, false);
            }
            File.WriteAllText(filePath, o.OuterXml);
            return backupCode;
        }


        protected virtual void ExecuteSaveData_AllowOverwrite(XmlNode o, MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            string filePath = this.GetFileFullPathForItemKey(key);
            MITEBEX_Utils.EnsureFolderForFile(filePath);
            File.WriteAllText(filePath, o.OuterXml);
            return;
        }


        public override IQueryable<MITEBEX_ICode> QueryKeys(Func<XmlNode, bool> predicate, MITEBEX_IIdentityProfile identity)
        {
            List<MITEBEX_ICode> codes = new List<MITEBEX_ICode>();
            MITEBEX_ICode[] allSourceKeys = this.GetAllKeys();
            foreach (MITEBEX_ICode key in allSourceKeys)
            {
                string fileName = this.GetFileFullPathForItemKey(key);
                XmlDocument item = MITEBEX_UtilsXml.GetDomFromFile(fileName);
                if (predicate(item.DocumentElement))
                {
                    codes.Add(key);
                }
            }

            return codes.AsQueryable();
        }



        protected virtual void ExecuteSaveData_DontAllowOverwrite(XmlNode o, MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            string filePath = this.GetFileFullPathForItemKey(key);
            if (File.Exists(filePath))
            {
                throw new MITEBEX_Exception(1235, "Cannot save into the data file '" + filePath + "' for the given key '" + key + "', because the given file already exists and the save method is 'ExecuteSaveData_DontAllowOverwrite'");
            }
            MITEBEX_Utils.EnsureFolderForFile(filePath);
            File.WriteAllText(filePath, o.OuterXml);
            return;
        }
        #endregion

        #region abstract_operations
        /// <summary>
        /// Returns the path to a file that would represent an item for the given code
        /// </summary>
        /// <param name="key">Unique identifier for the item, for which to get the full path for a file</param>
        /// <returns>A string representing the full path for a file that should represent an item for the given code. This method will never return null or empty path.</returns>
        public abstract string GetFileFullPathForItemKey(MITEBEX_ICode key);

        public abstract string GetDateTimeBasedBackupFullFileName(MITEBEX_IBackupCode backupKey);
        #endregion

    }

}
