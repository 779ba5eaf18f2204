using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml;

using FenreTix.Classes.Codes;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.DataSource
{
    /// <summary>
    /// Base type of the read/write Data Access Layers (DAL): raises the data source events around
    /// the operations that the derived types execute on their own storage, checks the authorization
    /// to save, and resolves the search and count handlers.
    /// </summary>
    public abstract class MITEBEX_DAL : MITEBEX_ReadOnlyDAL, MITEBEX_IDAL
    {
        private const string _fullSearchHandlerKeyFormatTagName = "fullSearchHandlerKeyFormat";
        private const string _defaultFindBySearchHandlerKeyTagName = "defaultFindBySearchHandlerKey";
        private const string _fullCountHandlerKeyFormatTagName = "fullCountHandlerKeyFormat";
        private const string _defaultCountBySearchHandlerKeyTagName = "defaultCountBySearchHandlerKey";

        private string _fullSearchHandlerKeyFormat = "{0}";
        private string _defaultFindBySearchHandlerKey = string.Empty;
        private string _fullCountHandlerKeyFormat = "{0}";
        private string _defaultCountBySearchHandlerKey = string.Empty;

        public event EventHandler<MITEBEX_DataSourceExistenceCheckingEventArgs> DataExistenceChecking;
        public event EventHandler<MITEBEX_DataSourceExistenceCheckedEventArgs> DataExistenceChecked;
        public event EventHandler<MITEBEX_DataSourceSavingEventArgs> DataSaving;
        public event EventHandler<MITEBEX_DataSourceSavedEventArgs> DataSaved;
        public event EventHandler<MITEBEX_DataSourceDeletingEventArgs> DataDeleting;
        public event EventHandler<MITEBEX_DataSourceDeletedEventArgs> DataDeleted;
        public event EventHandler AllKeysArrayGenerating;
        public event EventHandler<MITEBEX_EventArgs<MITEBEX_ICode[]>> AllKeysArrayGenerated;

        protected MITEBEX_DAL(MITEBEX_IService environmentHook) : base(environmentHook) { }

        #region Search handlers settings

        /// <summary>
        /// Format turning a search handler key into the full key the storage knows (token {0}).
        /// </summary>
        public virtual string FullSearchHandlerKeyFormat
        {
            get { return _fullSearchHandlerKeyFormat; }
            set { _fullSearchHandlerKeyFormat = MITEBEX_Utils.SafeCastToStringIfEmptyOrNull(value, "{0}"); }
        }

        /// <summary>
        /// The search handler key used when none is given.
        /// </summary>
        public virtual string DefaultFindBySearchHandlerKey
        {
            get { return _defaultFindBySearchHandlerKey; }
            set { _defaultFindBySearchHandlerKey = MITEBEX_Utils.SafeCastToString(value); }
        }

        /// <summary>
        /// Format turning a count handler key into the full key the storage knows (token {0}).
        /// </summary>
        public virtual string FullCountHandlerKeyFormat
        {
            get { return _fullCountHandlerKeyFormat; }
            set { _fullCountHandlerKeyFormat = MITEBEX_Utils.SafeCastToStringIfEmptyOrNull(value, "{0}"); }
        }

        /// <summary>
        /// The count handler key used when none is given.
        /// </summary>
        public virtual string DefaultCountBySearchHandlerKey
        {
            get { return _defaultCountBySearchHandlerKey; }
            set { _defaultCountBySearchHandlerKey = MITEBEX_Utils.SafeCastToString(value); }
        }

        #endregion

        #region Save

        /// <summary>
        /// True when there is no authorization manager, or when it allows the identity (by user or by role) on the key.
        /// </summary>
        public virtual bool CheckIfDataSaveIsAllowed(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            MITEBEX_IAuthorizationManager manager = AuthorizationManager;
            if (manager == null) return true;
            if (identity == null) return false;
            if (identity.IsSA) return true;
            if (manager.IsUserDenied(key, identity.Username)) return false;
            if (manager.IsUserAllowed(key, identity.Username)) return true;
            return identity.Roles != null && identity.Roles.Any(r => manager.IsRoleAllowed(key, r));
        }

        public MITEBEX_IBackupCode[] SaveData(XmlNode target, MITEBEX_ICode key, MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity)
        {
            if (target == null) throw new MITEBEX_ArgumentNullException(1281, "target", "Cannot save a null xml node into " + this);
            if (key == null) throw new MITEBEX_ArgumentNullException(1282, "key", "Cannot save using a null key into " + this);
            if (!CheckIfDataSaveIsAllowed(key, identity))
                throw new MITEBEX_SecurityException(1283, "The identity '" + identity + "' is not allowed to save the item '" + key + "' into " + this);

            if (DataSaving != null) DataSaving(this, new MITEBEX_DataSourceSavingEventArgs(target, key, identity));
            MITEBEX_IBackupCode[] res = ExecuteSaveData(target, key, saveMode, identity);
            if (DataSaved != null) DataSaved(this, new MITEBEX_DataSourceSavedEventArgs(target, key, identity));
            return res;
        }

        protected abstract MITEBEX_IBackupCode[] ExecuteSaveData(XmlNode o, MITEBEX_ICode key, MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity);

        #endregion

        #region Delete

        public void DeleteData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            if (key == null) throw new MITEBEX_ArgumentNullException(1284, "key", "Cannot delete using a null key from " + this);
            if (DataDeleting != null) DataDeleting(this, new MITEBEX_DataSourceDeletingEventArgs(key, identity));
            ExecuteDeleteData(key, identity);
            if (DataDeleted != null) DataDeleted(this, new MITEBEX_DataSourceDeletedEventArgs(key, identity));
        }

        protected abstract void ExecuteDeleteData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity);

        public int DeleteAllData(MITEBEX_IIdentityProfile identity)
        {
            MITEBEX_ICode[] keys = GetAllKeys();
            foreach (MITEBEX_ICode key in keys)
                DeleteData(key, identity);
            return keys.Length;
        }

        #endregion

        #region Existence and keys

        public bool CheckDataExistence(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            if (key == null) return false;
            if (DataExistenceChecking != null) DataExistenceChecking(this, new MITEBEX_DataSourceExistenceCheckingEventArgs(key, identity));
            bool exists = ExecuteCheckDataExistence(key, identity);
            if (DataExistenceChecked != null) DataExistenceChecked(this, new MITEBEX_DataSourceExistenceCheckedEventArgs(key, identity, exists));
            return exists;
        }

        protected abstract bool ExecuteCheckDataExistence(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity);

        public MITEBEX_ICode[] GetAllKeys()
        {
            if (AllKeysArrayGenerating != null) AllKeysArrayGenerating(this, EventArgs.Empty);
            MITEBEX_ICode[] keys = ExecuteGetAllKeys();
            if (AllKeysArrayGenerated != null) AllKeysArrayGenerated(this, new MITEBEX_EventArgs<MITEBEX_ICode[]>(keys));
            return keys;
        }

        protected abstract MITEBEX_ICode[] ExecuteGetAllKeys();

        public abstract IQueryable<MITEBEX_ICode> QueryKeys(Func<XmlNode, bool> predicate, MITEBEX_IIdentityProfile identity);

        #endregion

        #region Search handlers

        public KeyValuePair<MITEBEX_ICode, XmlNode>[] FindBySearchHandler(string searchHandlerKey, IDictionary<string, object> parameters, MITEBEX_IIdentityProfile identity)
        {
            string key = MITEBEX_Utils.HasReadableContent(searchHandlerKey) ? searchHandlerKey : DefaultFindBySearchHandlerKey;
            return ExecuteFindBySearchHandler(key, string.Format(FullSearchHandlerKeyFormat, key), parameters, identity);
        }

        public int CountBySearchHandler(string searchHandlerKey, IDictionary<string, object> parameters, MITEBEX_IIdentityProfile identity)
        {
            string key = MITEBEX_Utils.HasReadableContent(searchHandlerKey) ? searchHandlerKey : DefaultCountBySearchHandlerKey;
            return ExecuteCountBySearchHandler(key, string.Format(FullCountHandlerKeyFormat, key), parameters, identity);
        }

        /// <summary>
        /// Default search over the items of the data source: the full handler key is an XPath
        /// expression, in which each $name is replaced by the quoted value of the parameter of that
        /// name; the items where it selects a node are returned.
        /// </summary>
        protected virtual KeyValuePair<MITEBEX_ICode, XmlNode>[] ExecuteFindBySearchHandler(string searchHandlerKey, string fullSearchHandlerKey, IDictionary<string, object> parameters, MITEBEX_IIdentityProfile identity)
        {
            if (!MITEBEX_Utils.HasReadableContent(fullSearchHandlerKey))
                throw new MITEBEX_ArgumentException(1285, "Cannot search " + this + " with an empty search handler", "searchHandlerKey");

            string xpath = fullSearchHandlerKey;
            if (parameters != null)
                foreach (KeyValuePair<string, object> p in parameters.OrderByDescending(p => p.Key.Length))
                    xpath = xpath.Replace("$" + p.Key, MITEBEX_UtilsXmlQuote(MITEBEX_Utils.SafeCastToString(p.Value)));

            List<KeyValuePair<MITEBEX_ICode, XmlNode>> res = new List<KeyValuePair<MITEBEX_ICode, XmlNode>>();
            foreach (MITEBEX_ICode key in GetAllKeys())
            {
                XmlNode item = LoadData(key, identity);
                if (item != null && item.SelectSingleNode(xpath) != null)
                    res.Add(new KeyValuePair<MITEBEX_ICode, XmlNode>(key, item));
            }
            return res.ToArray();
        }

        protected virtual int ExecuteCountBySearchHandler(string countHandlerKey, string fullCountHandlerKey, IDictionary<string, object> parameters, MITEBEX_IIdentityProfile identity)
        {
            return ExecuteFindBySearchHandler(countHandlerKey, fullCountHandlerKey, parameters, identity).Length;
        }

        private static string MITEBEX_UtilsXmlQuote(string value)
        {
            if (!value.Contains("'")) return "'" + value + "'";
            if (!value.Contains("\"")) return "\"" + value + "\"";
            return "concat('" + value.Replace("'", "',\"'\",'") + "')";
        }

        /// <summary>
        /// Scripts are run by the data sources that keep their data in a script engine (e.g. a database).
        /// </summary>
        public virtual object ExecuteScript(string script, string scriptType, string scriptMode, IDictionary<string, object> parameters, MITEBEX_IIdentityProfile identity)
        {
            throw new MITEBEX_InvalidOperationException(1286, "The data source " + this + " can't execute scripts");
        }

        #endregion

        #region Backups

        public abstract MITEBEX_IBackupCode[] GetAllBackupCodes(MITEBEX_IBackupableCode itemKey);

        public abstract bool CheckBackupDataExistence(MITEBEX_IBackupCode backupKey);

        public abstract XmlNode LoadBackupData(MITEBEX_IBackupCode backupKey);

        public abstract void DeleteBackupData(MITEBEX_IBackupCode backupKey);

        /// <summary>
        /// The backup date is read from the backup token (the ticks of the save time).
        /// </summary>
        public MITEBEX_IBackupDescriptor GetBackupDescriptor(MITEBEX_IBackupCode backupKey)
        {
            if (backupKey == null) throw new MITEBEX_ArgumentNullException(1287, "backupKey", "Cannot describe a null backup");
            XmlNode data = LoadBackupData(backupKey);
            long ticks = MITEBEX_Utils.SafeCastToLong(backupKey.BackupToken, 0);
            DateTime date = ticks > 0 && ticks <= DateTime.MaxValue.Ticks ? new DateTime(ticks) : DateTime.MinValue;
            return new MITEBEX_BackupDescriptor(backupKey, date, data == null ? 0 : data.OuterXml.Length, this);
        }

        public MITEBEX_IBackupDescriptor[] GetAllBackupDescriptors(MITEBEX_IBackupableCode itemKey)
        {
            return GetAllBackupCodes(itemKey).Select(c => GetBackupDescriptor(c)).ToArray();
        }

        public DataSet GetAllBackupDescriptorsDataSet(MITEBEX_IBackupableCode itemKey)
        {
            return new MITEBEX_DataAdapter().GetDataSet(GetAllBackupDescriptors(itemKey));
        }

        public MITEBEX_IBackupContainer GetBackupContainer(MITEBEX_IBackupCode backupKey)
        {
            return new MITEBEX_BackupContainer(GetBackupDescriptor(backupKey), LoadBackupData(backupKey));
        }

        public MITEBEX_IBackupContainer[] GetAllBackupContainers(MITEBEX_IBackupableCode itemKey)
        {
            return GetAllBackupCodes(itemKey).Select(c => GetBackupContainer(c)).ToArray();
        }

        public void DeleteAllBackups(MITEBEX_IBackupableCode itemKey)
        {
            foreach (MITEBEX_IBackupCode c in GetAllBackupCodes(itemKey))
                DeleteBackupData(c);
        }

        #endregion

        #region Resources

        public abstract MITEBEX_ICode[] GetAllResourcesCodes(MITEBEX_ICode itemCode);

        public abstract MITEBEX_ICode FindResourceByCode(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode, bool generateNewResourceCodeIfNotFound);

        public abstract MITEBEX_ICode[] SaveResource(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode, MemoryStream resourceContent);

        public abstract void DeleteResource(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode);

        #endregion

        #region Xml serialization

        /// <summary>
        /// Writes the settings of this DAL (not its code) into the given node.
        /// </summary>
        public virtual void SerializeInfoIntoXmlNode(XmlNode parentNode)
        {
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _fullSearchHandlerKeyFormat, _fullSearchHandlerKeyFormatTagName);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _defaultFindBySearchHandlerKey, _defaultFindBySearchHandlerKeyTagName);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _fullCountHandlerKeyFormat, _fullCountHandlerKeyFormatTagName);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _defaultCountBySearchHandlerKey, _defaultCountBySearchHandlerKeyTagName);
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            base.FromXmlNode(nodo);
            _fullSearchHandlerKeyFormat = SerializationProcessor.FromParentXmlNode_String(nodo, _fullSearchHandlerKeyFormatTagName, "{0}");
            _defaultFindBySearchHandlerKey = SerializationProcessor.FromParentXmlNode_String(nodo, _defaultFindBySearchHandlerKeyTagName, string.Empty);
            _fullCountHandlerKeyFormat = SerializationProcessor.FromParentXmlNode_String(nodo, _fullCountHandlerKeyFormatTagName, "{0}");
            _defaultCountBySearchHandlerKey = SerializationProcessor.FromParentXmlNode_String(nodo, _defaultCountBySearchHandlerKeyTagName, string.Empty);
        }

        #endregion
    }
}
