/*
 * Combines a file-system store (the inherited behaviour) with a database store held in _dbDAL, so
 * one data-access object can load, save, delete, list, back up and search items in either or both.
 * The Behaviour object decides, per operation, which stores are enabled and which one is tried
 * first (DbFs or FsDb). Loads and existence checks stop at the first store that has the item.
 * Saves and deletes run against every enabled store in precedence order. Key, backup-code and
 * search results from both stores are merged with duplicates removed, and the database settings
 * travel with the XML configuration alongside the base settings.
 */
#region using

using System.Collections.Generic;
using System.Web;
using System.Web.Security;
using System.Web.UI.WebControls.WebParts;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

#endregion

namespace FenreTix.Classes.DataSource
{
    public class MITEBEX_DBWebFolderDAL : MITEBEX_WebFolderDAL, MITEBEX_IDbDAL
    {
        #region Properties

        /// <summary>
        /// Database-side delegate; assigned in each constructor body after the base constructor has
        /// run, and every database operation and command property below forwards to it.
        /// </summary>
        private readonly MITEBEX_DbXmlDAL _dbDAL;

        /// <summary>
        /// The command and connection properties below are pure pass-throughs to _dbDAL, so
        /// configuring them here configures the database store directly.
        /// </summary>
        public string ConnectionString
        {
            get { return _dbDAL.ConnectionString; }
            set { _dbDAL.ConnectionString = value; }
        }

        public string SaveAllowOverwriteCommand
        {
            get { return _dbDAL.SaveAllowOverwriteCommand; }
            set { _dbDAL.SaveAllowOverwriteCommand = value; }
        }

        public string SaveAllowOverwriteWithBackupCommand
        {
            get { return _dbDAL.SaveAllowOverwriteWithBackupCommand; }
            set { _dbDAL.SaveAllowOverwriteWithBackupCommand = value; }
        }

        public string SaveDontAllowOverwriteCommand
        {
            get { return _dbDAL.SaveDontAllowOverwriteCommand; }
            set { _dbDAL.SaveDontAllowOverwriteCommand = value; }
        }

        public string LoadCommand
        {
            get { return _dbDAL.LoadCommand; }
            set { _dbDAL.LoadCommand = value; }
        }

        public string DeleteCommand
        {
            get { return _dbDAL.DeleteCommand; }
            set { _dbDAL.DeleteCommand = value; }
        }

        public string GetAllCodesCommand
        {
            get { return _dbDAL.GetAllCodesCommand; }
            set { _dbDAL.GetAllCodesCommand = value; }
        }

        public string CheckDataExistenceCommand
        {
            get { return _dbDAL.CheckDataExistenceCommand; }
            set { _dbDAL.CheckDataExistenceCommand = value; }
        }

        public string CheckBackupDataExistenceCommand
        {
            get { return _dbDAL.CheckBackupDataExistenceCommand; }
            set { _dbDAL.CheckBackupDataExistenceCommand = value; }
        }

        public string GetAllResourcesCodesCommand
        {
            get { return _dbDAL.GetAllResourcesCodesCommand; }
            set { _dbDAL.GetAllResourcesCodesCommand = value; }
        }

        public string GetAllBackupCodesCommand
        {
            get { return _dbDAL.GetAllBackupCodesCommand; }
            set { _dbDAL.GetAllBackupCodesCommand = value; }
        }

        public string LoadBackupDataCommand
        {
            get { return _dbDAL.LoadBackupDataCommand; }
            set { _dbDAL.LoadBackupDataCommand = value; }
        }

        public string DeleteBackupDataCommand
        {
            get { return _dbDAL.DeleteBackupDataCommand; }
            set { _dbDAL.DeleteBackupDataCommand = value; }
        }

        /// <summary>
        /// The four search and count key overrides keep the base and database stores in sync: the
        /// setter writes both, and the getter reports the database value once it exists.
        /// </summary>
        public override string FullSearchHandlerKeyFormat
        {
            get
            {
                // _dbDAL is null for any call that arrives before the constructor body assigns it,
                // so the getter falls back to the base value in that window.
                return _dbDAL == null ? base.FullSearchHandlerKeyFormat : _dbDAL.FullSearchHandlerKeyFormat;
            }
            set
            {
                // The base value is always written first, so a value set while _dbDAL is still
                // null is kept by the base store only and is not copied to the database store
                // later.
                base.FullSearchHandlerKeyFormat = value;
                if (_dbDAL != null)
                    _dbDAL.FullSearchHandlerKeyFormat = value;
            }
        }

        public override string DefaultFindBySearchHandlerKey
        {
            get
            {
                return _dbDAL == null ? base.DefaultFindBySearchHandlerKey : _dbDAL.DefaultFindBySearchHandlerKey;
            }
            set
            {
                base.DefaultFindBySearchHandlerKey = value;
                if (_dbDAL != null)
                    _dbDAL.DefaultFindBySearchHandlerKey = value;
            }
        }

        public override string FullCountHandlerKeyFormat
        {
            get
            {
                return _dbDAL == null ? base.FullCountHandlerKeyFormat : _dbDAL.FullCountHandlerKeyFormat;
            }
            set
            {
                base.FullCountHandlerKeyFormat = value;
                if (_dbDAL != null)
                    _dbDAL.FullCountHandlerKeyFormat = value;
            }
        }

        public override string DefaultCountBySearchHandlerKey
        {
            get
            {
                return _dbDAL == null ? base.DefaultCountBySearchHandlerKey : _dbDAL.DefaultCountBySearchHandlerKey;
            }
            set
            {
                base.DefaultCountBySearchHandlerKey = value;
                if (_dbDAL != null)
                    _dbDAL.DefaultCountBySearchHandlerKey = value;
            }
        }

        /// <summary>
        /// Oggetto con cui vengono definite le impostazioni di caricamento e salvataggio degli elementi da e su file system e database
        /// </summary>
        public MITEBEX_DbFsDALBehaviour Behaviour { get { return _behaviour; } private set { _behaviour = value; } }
        /// <summary>
        /// Starts as a default instance so every operation has settings before FromXmlNode replaces
        /// it.
        /// </summary>
        private MITEBEX_DbFsDALBehaviour _behaviour = new MITEBEX_DbFsDALBehaviour();

        #endregion

        #region Constructor

        /// <summary>
        /// Both constructors give the database store the same environment hook as the base store.
        /// </summary>
        public MITEBEX_DBWebFolderDAL(MITEBEX_IService environmentHook)
            : base(environmentHook)
        {
            _dbDAL = new MITEBEX_DbXmlDAL(environmentHook);
        }

        public MITEBEX_DBWebFolderDAL(MITEBEX_IService environmentHook, string rbf, MITEBEX_FSDALAutoConfigMode repositoryAutoConfigMode)
            : base(environmentHook, rbf, repositoryAutoConfigMode)
        {
            _dbDAL = new MITEBEX_DbXmlDAL(environmentHook);
        }
        #endregion

        #region Data Loading

        /// <summary>
        /// Tries the preferred store, then the other one, and throws instead of returning null when
        /// neither gives a node. Example with DbFs, both stores enabled and the key only on disk:
        /// the database existence check fails, ret stays null, the file-system branch loads it.
        /// </summary>
        protected override XmlNode ExecuteLoadData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            XmlNode ret = null;

            // Loading precedence drives this method, ExecuteCheckDataExistence, LoadBackupData and
            // the count below; saving and deleting have their own precedence settings.
            switch (_behaviour.DataLoadingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbFs:
                    // The existence check comes before the load, so a store that lacks the key is
                    // skipped rather than asked to load it.
                    if (_behaviour.IsDataLoadingFromDbEnabled && _dbDAL.CheckDataExistence(key, identity))
                        ret = _dbDAL.LoadData(key, identity);

                    if (ret != null)
                        return ret;

                    // This calls the base check directly, not the override in this class, so only
                    // the file system is consulted here.
                    if (_behaviour.IsDataLoadingFromFsEnabled && base.ExecuteCheckDataExistence(key, identity))
                        ret = base.ExecuteLoadData(key, identity);

                    // Reached when both stores are disabled, neither holds the key, or a store's
                    // load returned null.
                    if (ret == null) throw new MITEBEX_InvalidOperationException(742432427777,
                        string.Format("Unable to load item with key '{0}' with " + MITEBEX_DbFsPrecedence.DbFs, key));

                    return ret;

                // Mirror of the DbFs case with the file system tried first.
                case MITEBEX_DbFsPrecedence.FsDb:
                    if (_behaviour.IsDataLoadingFromFsEnabled && base.ExecuteCheckDataExistence(key, identity))
                        ret = base.ExecuteLoadData(key, identity);

                    if (ret != null)
                        return ret;

                    if (_behaviour.IsDataLoadingFromDbEnabled && _dbDAL.CheckDataExistence(key, identity))
                        ret = _dbDAL.LoadData(key, identity);

                    if (ret == null) throw new MITEBEX_InvalidOperationException(14244477733,
                        string.Format("Unable to load item with key '{0}' with " + MITEBEX_DbFsPrecedence.FsDb, key));

                    return ret;

                // Any precedence value other than the two handled ones is rejected.
                default: throw new MITEBEX_InvalidOperationException(634564562,
                  "Unsupported load precedente " + _behaviour.DataLoadingPrecedence);
            }
        }
        #endregion

        #region Data Saving

        /// <summary>
        /// Writes the node to every enabled store in precedence order and concatenates the backup
        /// codes each store reports. With both stores disabled nothing is written and an empty
        /// array is returned.
        /// </summary>
        protected override MITEBEX_IBackupCode[] ExecuteSaveData(XmlNode o, MITEBEX_ICode key, MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity)
        {
            // Codes from the two stores are appended without removing duplicates, unlike the
            // listing methods.
            List<MITEBEX_IBackupCode> ret = new List<MITEBEX_IBackupCode>();

            switch (_behaviour.DataSavingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbFs:
                    if (_behaviour.IsDataSavingToDbEnabled)
                        ret.AddRange(_dbDAL.SaveData(o, key, saveMode, identity));

                    // Not conditional on the database save; both enabled stores are always
                    // written.
                    if (_behaviour.IsDataSavingToFsEnabled)
                        ret.AddRange(base.ExecuteSaveData(o, key, saveMode, identity));

                    return ret.ToArray();

                case MITEBEX_DbFsPrecedence.FsDb:
                    if (_behaviour.IsDataSavingToFsEnabled)
                        ret.AddRange(base.ExecuteSaveData(o, key, saveMode, identity));

                    if (_behaviour.IsDataSavingToDbEnabled)
                        ret.AddRange(_dbDAL.SaveData(o, key, saveMode, identity));

                    return ret.ToArray();

                default: throw new MITEBEX_InvalidOperationException(634564533,
                  "Unsupported save precedente " + _behaviour.DataSavingPrecedence);
            }
        }
        #endregion

        #region Data Deleting

        /// <summary>
        /// Removes the item from each enabled store that currently holds it; a key missing from one
        /// or both stores is skipped, not an error.
        /// </summary>
        protected override void ExecuteDeleteData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            switch (_behaviour.DataDeletingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbFs:
                    if (_behaviour.IsDataDeletingToDbEnabled && _dbDAL.CheckDataExistence(key, identity))
                        _dbDAL.DeleteData(key, identity);

                    // The base existence check keeps the file-system delete from being called for
                    // a key it does not hold.
                    if (_behaviour.IsDataDeletingToFsEnabled && base.ExecuteCheckDataExistence(key, identity))
                        base.ExecuteDeleteData(key, identity);
                    break;

                case MITEBEX_DbFsPrecedence.FsDb:
                    if (_behaviour.IsDataDeletingToFsEnabled && base.ExecuteCheckDataExistence(key, identity))
                        base.ExecuteDeleteData(key, identity);

                    if (_behaviour.IsDataDeletingToDbEnabled && _dbDAL.CheckDataExistence(key, identity))
                        _dbDAL.DeleteData(key, identity);
                    break;


                default: throw new MITEBEX_InvalidOperationException(634564530,
                  "Unsupported delete precedente " + _behaviour.DataSavingPrecedence);
            }
        }
        #endregion

        #region Data Existence Checking

        /// <summary>
        /// Follows the loading rules, so it answers whether ExecuteLoadData would find the item.
        /// Example with DbFs, database enabled but without the key and file system disabled:
        /// neither return is hit, control breaks out and false is returned.
        /// </summary>
        protected override bool ExecuteCheckDataExistence(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            switch (_behaviour.DataLoadingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbFs:
                    if (_behaviour.IsDataLoadingFromDbEnabled && _dbDAL.CheckDataExistence(key, identity))
                        return true;

                    // When the file system is enabled its answer is final, whether true or false.
                    if (_behaviour.IsDataLoadingFromFsEnabled)
                        return base.ExecuteCheckDataExistence(key, identity);

                    break;

                case MITEBEX_DbFsPrecedence.FsDb:
                    if (_behaviour.IsDataLoadingFromFsEnabled && base.ExecuteCheckDataExistence(key, identity))
                        return true;

                    if (_behaviour.IsDataLoadingFromDbEnabled)
                        return _dbDAL.CheckDataExistence(key, identity);

                    break;

                default:
                    throw new MITEBEX_InvalidOperationException(636564261,
                        "Unsupported data existence check precedence " + _behaviour.DataLoadingPrecedence);
            }
            // Reached only when the enabled stores did not produce an answer, including when both
            // are disabled.
            return false;
        }
        #endregion

        #region Resource management

        /// <summary>
        /// Merges keys from every enabled store, database first, and removes keys present in both
        /// through MITEBEX_UtilsCodes.GetUniqueValues.
        /// </summary>
        protected override MITEBEX_ICode[] ExecuteGetAllKeys()
        {
            List<MITEBEX_ICode> ret = new List<MITEBEX_ICode>();

            if (_behaviour.IsDataLoadingFromDbEnabled)
                ret.AddRange(_dbDAL.GetAllKeys());

            if (_behaviour.IsDataLoadingFromFsEnabled)
                ret.AddRange(base.ExecuteGetAllKeys());

            var retUnici = MITEBEX_UtilsCodes.GetUniqueValues(ret);

            return retUnici.ToArray();
        }

        #endregion

        #region XML serialization/deserialization

        /// <summary>
        /// Base settings are read first, then the database settings from the same node, then the
        /// behaviour from its "behaviour" child; a new default behaviour is supplied as the last
        /// argument.
        /// </summary>
        public override void FromXmlNode(XmlNode nodo)
        {
            base.FromXmlNode(nodo);
            _dbDAL.FromXmlNode(nodo);

            Behaviour = SerializationProcessor.FromParentXmlNode_Legacy<MITEBEX_DbFsDALBehaviour>(nodo, "behaviour", new MITEBEX_DbFsDALBehaviour());
        }

        /// <summary>
        /// Writes the same three parts in the same order that FromXmlNode reads them, all into the
        /// one parent node.
        /// </summary>
        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);
            _dbDAL.SerializeInfoIntoXmlNode(parentNode);
            SerializationProcessor.SerializeIntoXmlNode_Legacy(parentNode, Behaviour, "behaviour");
        }
        #endregion


        #region Backup & restore

        /// <summary>
        /// Same merge as ExecuteGetAllKeys, applied to the backups of a single item.
        /// </summary>
        public override MITEBEX_IBackupCode[] GetAllBackupCodes(MITEBEX_IBackupableCode itemKey)
        {
            List<MITEBEX_IBackupCode> ret = new List<MITEBEX_IBackupCode>();

            if (_behaviour.IsDataLoadingFromDbEnabled)
                ret.AddRange(_dbDAL.GetAllBackupCodes(itemKey));

            if (_behaviour.IsDataLoadingFromFsEnabled)
                ret.AddRange(base.GetAllBackupCodes(itemKey));

            var retUnici = MITEBEX_UtilsCodes.GetUniqueValues(ret);

            return retUnici.ToArray();
        }

        /// <summary>
        /// Same fallback as ExecuteLoadData, but returns null when no enabled store holds the
        /// backup instead of throwing.
        /// </summary>
        public override XmlNode LoadBackupData(MITEBEX_IBackupCode backupKey)
        {
            XmlNode ret = null;

            switch (_behaviour.DataLoadingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbFs:
                    if (_behaviour.IsDataLoadingFromDbEnabled && _dbDAL.CheckBackupDataExistence(backupKey))
                        ret = _dbDAL.LoadBackupData(backupKey);

                    if (ret != null)
                        return ret;

                    if (_behaviour.IsDataLoadingFromFsEnabled && base.CheckBackupDataExistence(backupKey))
                        ret = base.LoadBackupData(backupKey);

                    // May be null here if the file system is disabled or lacks the backup.
                    return ret;


                case MITEBEX_DbFsPrecedence.FsDb:
                    if (_behaviour.IsDataLoadingFromFsEnabled && base.CheckBackupDataExistence(backupKey))
                        ret = base.LoadBackupData(backupKey);

                    if (ret != null)
                        return ret;

                    if (_behaviour.IsDataLoadingFromDbEnabled && _dbDAL.CheckBackupDataExistence(backupKey))
                        ret = _dbDAL.LoadBackupData(backupKey);

                    return ret;


                default: throw new MITEBEX_InvalidOperationException(354564342,
                    "Unsupported load precedente " + _behaviour.DataLoadingPrecedence);
            }

        }

        /// <summary>
        /// Deletes the backup from each enabled store that holds it, in deleting precedence order;
        /// absent backups are skipped silently.
        /// </summary>
        public override void DeleteBackupData(MITEBEX_IBackupCode backupKey)
        {
            switch (_behaviour.DataDeletingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbFs:
                    if (_behaviour.IsDataDeletingToDbEnabled && _dbDAL.CheckBackupDataExistence(backupKey))
                        _dbDAL.DeleteBackupData(backupKey);

                    if (_behaviour.IsDataDeletingToFsEnabled && base.CheckBackupDataExistence(backupKey))
                        base.DeleteBackupData(backupKey);
                    break;


                case MITEBEX_DbFsPrecedence.FsDb:
                    if (_behaviour.IsDataDeletingToFsEnabled && base.CheckBackupDataExistence(backupKey))
                        base.DeleteBackupData(backupKey);

                    if (_behaviour.IsDataDeletingToDbEnabled && _dbDAL.CheckBackupDataExistence(backupKey))
                        _dbDAL.DeleteBackupData(backupKey);
                    break;

                default: throw new MITEBEX_InvalidOperationException(634513535,
                   "Unsupported delete precedente " + _behaviour.DataSavingPrecedence);
            }
        }
        #endregion Backup & restore



        #region Search handler management


        /// <summary>
        /// Runs the search against every enabled store and merges the key/node pairs with
        /// MITEBEX_UtilsCodes.GetUniqueValues. The database search receives only the short handler
        /// key; the full key is passed to the base search alone.
        /// </summary>
        protected override KeyValuePair<MITEBEX_ICode, XmlNode>[] ExecuteFindBySearchHandler(string searchHandlerKey, string fullSearchHandlerKey, IDictionary<string, object> parameters, MITEBEX_IIdentityProfile identity)
        {
            List<KeyValuePair<MITEBEX_ICode, XmlNode>> ret = new List<KeyValuePair<MITEBEX_ICode, XmlNode>>();

            if (_behaviour.IsDataLoadingFromDbEnabled)
                ret.AddRange(_dbDAL.FindBySearchHandler(searchHandlerKey, parameters, identity));

            if (_behaviour.IsDataLoadingFromFsEnabled)
                ret.AddRange(base.ExecuteFindBySearchHandler(searchHandlerKey, fullSearchHandlerKey, parameters, identity));

            var retUnici = MITEBEX_UtilsCodes.GetUniqueValues(ret);

            return retUnici.ToArray();
        }


        /// <summary>
        /// Adds the database count to the number of file-system matches that the database does not
        /// hold, so an item stored in both is counted once. Example: the database counts 5 and the
        /// file-system search finds 4, 3 of which exist in the database, so the result is 5 + 1 =
        /// 6.
        /// </summary>
        protected override int ExecuteCountBySearchHandler(string countHandlerKey, string fullCountHandlerKey, IDictionary<string, object> parameters, MITEBEX_IIdentityProfile identity)
        {
            int ret = 0;

            switch (_behaviour.DataLoadingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbFs:
                case MITEBEX_DbFsPrecedence.FsDb:
                    // come la ricerca: entrambe le sorgenti abilitate, un item presente in entrambe contato una volta
                    if (_behaviour.IsDataLoadingFromDbEnabled)
                        ret += _dbDAL.CountBySearchHandler(countHandlerKey, parameters, identity);

                    // The file-system side runs a full search and counts its results one by one,
                    // because only per-item results can be checked against the database.
                    if (_behaviour.IsDataLoadingFromFsEnabled)
                        foreach (var item in base.ExecuteFindBySearchHandler(countHandlerKey, fullCountHandlerKey, parameters, identity))
                            if (!_behaviour.IsDataLoadingFromDbEnabled || !_dbDAL.CheckDataExistence(item.Key, identity))
                                ret++;
                    break;

            }
            // Both precedences give the same total, since only a sum is built; a precedence value
            // outside these two cases skips the switch and returns 0 without throwing.
            return ret;
        }


        #endregion Search handler management
    }
}
