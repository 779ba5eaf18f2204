/*
 * Combines a filesystem-backed DAL (the base MITEBEX_FolderDAL) with a database-backed
 * MITEBEX_DbXmlDAL held in _dbDAL, and routes every load, save, delete, existence check, key
 * listing, search and count to one or both stores. A MITEBEX_DbFsDALBehaviour decides, per kind of
 * operation, whether each store is enabled and which one is tried first. Loads and existence
 * checks stop at the first store that yields something; saves and deletes run on every enabled
 * store in precedence order; listings and searches merge both stores and pass the result through
 * GetUniqueValues. FromXmlNode and SerializeIntoXmlNode carry the base settings, the database
 * settings and the behaviour together.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.DataSource
{
    public class MITEBEX_DBFolderDAL : MITEBEX_FolderDAL
    {
        /// <summary>
        /// The database side, created in both constructors from the same environmentHook. It is set
        /// for the object's whole life once construction returns, but is still null while the base
        /// constructor runs.
        /// </summary>
        private readonly MITEBEX_DbXmlDAL _dbDAL;

        #region parametri client

        /// <summary>
        /// Returns the live instance, so flag changes made through it take effect on the next call.
        /// The whole object is replaced only by FromXmlNode.
        /// </summary>
        public MITEBEX_DbFsDALBehaviour Behaviour
        {
            get
            {
                return _behaviour;
            }
            private set
            {
                _behaviour = value;
            }
        }
        /// <summary>
        /// A field initializer, so it runs before the base constructor and is already usable if
        /// base construction reaches an overridden method. It starts with both stores enabled and
        /// the database first.
        /// </summary>
        MITEBEX_DbFsDALBehaviour _behaviour = new MITEBEX_DbFsDALBehaviour();

        #endregion

        #region costruttori

        public MITEBEX_DBFolderDAL(MITEBEX_IService environmentHook)
            : base(environmentHook)
        {
            _dbDAL = new MITEBEX_DbXmlDAL(environmentHook);
        }

        /// <summary>
        /// rbf and repositoryAutoConfigMode configure only the filesystem side. The database side
        /// gets nothing but environmentHook here and is configured later through the accessors
        /// below or through FromXmlNode.
        /// </summary>
        public MITEBEX_DBFolderDAL(MITEBEX_IService environmentHook, String rbf, MITEBEX_FSDALAutoConfigMode repositoryAutoConfigMode)
            : base(environmentHook, rbf, repositoryAutoConfigMode)
        {
            _dbDAL = new MITEBEX_DbXmlDAL(environmentHook);
        }

        #endregion

        #region DBDAL accessors

        /// <summary>
        /// Pure pass-throughs: the connection string and the command strings are stored in _dbDAL,
        /// not here.
        /// </summary>
        public String ConnectionString
        {
            get { return _dbDAL.ConnectionString; }
            set { _dbDAL.ConnectionString = value; }
        }

        public String SaveAllowOverwriteCommand
        {
            get { return _dbDAL.SaveAllowOverwriteCommand; }
            set { _dbDAL.SaveAllowOverwriteCommand = value; }
        }

        public String SaveAllowOverwriteWithBackupCommand
        {
            get { return _dbDAL.SaveAllowOverwriteWithBackupCommand; }
            set { _dbDAL.SaveAllowOverwriteWithBackupCommand = value; }
        }

        public String SaveDontAllowOverwriteCommand
        {
            get { return _dbDAL.SaveDontAllowOverwriteCommand; }
            set { _dbDAL.SaveDontAllowOverwriteCommand = value; }
        }

        public String LoadCommand
        {
            get { return _dbDAL.LoadCommand; }
            set { _dbDAL.LoadCommand = value; }
        }

        public String DeleteCommand
        {
            get { return _dbDAL.DeleteCommand; }
            set { _dbDAL.DeleteCommand = value; }
        }

        public String GetAllCodesCommand
        {
            get { return _dbDAL.GetAllCodesCommand; }
            set { _dbDAL.GetAllCodesCommand = value; }
        }

        public String CheckDataExistenceCommand
        {
            get { return _dbDAL.CheckDataExistenceCommand; }
            set { _dbDAL.CheckDataExistenceCommand = value; }
        }

        public String CheckBackupDataExistenceCommand
        {
            get { return _dbDAL.CheckBackupDataExistenceCommand; }
            set { _dbDAL.CheckBackupDataExistenceCommand = value; }
        }

        public String GetAllResourcesCodesCommand
        {
            get { return _dbDAL.GetAllResourcesCodesCommand; }
            set { _dbDAL.GetAllResourcesCodesCommand = value; }
        }

        public String GetAllBackupCodesCommand
        {
            get { return _dbDAL.GetAllBackupCodesCommand; }
            set { _dbDAL.GetAllBackupCodesCommand = value; }
        }

        public String LoadBackupDataCommand
        {
            get { return _dbDAL.LoadBackupDataCommand; }
            set { _dbDAL.LoadBackupDataCommand = value; }
        }

        public String DeleteBackupDataCommand
        {
            get { return _dbDAL.DeleteBackupDataCommand; }
            set { _dbDAL.DeleteBackupDataCommand = value; }
        }

        /// <summary>
        /// The four search and count key settings are kept in both places: the setter writes the
        /// base value and forwards it to _dbDAL, and the getter prefers _dbDAL. The null checks
        /// cover the window before the constructor body assigns _dbDAL, when only the base value
        /// exists.
        /// </summary>
        public override string FullSearchHandlerKeyFormat
        {
            get { return _dbDAL == null ? base.FullSearchHandlerKeyFormat : _dbDAL.FullSearchHandlerKeyFormat; }
            set { base.FullSearchHandlerKeyFormat = value; if (_dbDAL != null) { _dbDAL.FullSearchHandlerKeyFormat = value; } }
        }

        public override String DefaultFindBySearchHandlerKey
        {
            get { return _dbDAL == null ? base.DefaultFindBySearchHandlerKey : _dbDAL.DefaultFindBySearchHandlerKey; }
            set { base.DefaultFindBySearchHandlerKey = value; if (_dbDAL != null) { _dbDAL.DefaultFindBySearchHandlerKey = value; } }
        }

        public override string FullCountHandlerKeyFormat
        {
            get { return _dbDAL == null ? base.FullCountHandlerKeyFormat : _dbDAL.FullCountHandlerKeyFormat; }
            set { base.FullCountHandlerKeyFormat = value; if (_dbDAL != null) { _dbDAL.FullCountHandlerKeyFormat = value; } }
        }

        public override string DefaultCountBySearchHandlerKey
        {
            get { return _dbDAL == null ? base.DefaultCountBySearchHandlerKey : _dbDAL.DefaultCountBySearchHandlerKey; }
            set { base.DefaultCountBySearchHandlerKey = value; if (_dbDAL != null) { _dbDAL.DefaultCountBySearchHandlerKey = value; } }
        }

        #endregion

        /// <summary>
        /// Returns the first non-null result in precedence order. With the database first, the
        /// database is read only when CheckDataExistence confirms the key, and the filesystem is
        /// read without a prior check; with the filesystem first it is the reverse. Disabled stores
        /// are skipped, so with both loading flags off the result is null.
        /// </summary>
        protected override XmlNode ExecuteLoadData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            XmlNode res = null;
            switch (_behaviour.DataLoadingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs:
                    if (_behaviour.IsDataLoadingFromDbEnabled && _dbDAL.CheckDataExistence(key, identity))
                    {
                        res = _dbDAL.LoadData(key, identity);
                    }
                    // A null from the database, or a skipped database read, falls through to the
                    // filesystem; a non-null node ends the search.
                    if (res != null)
                    {
                        return res;
                    }
                    if (_behaviour.IsDataLoadingFromFsEnabled)
                    {
                        res = base.ExecuteLoadData(key, identity);
                    }
                    return res;
                case MITEBEX_DbFsPrecedence.FsHasPrecedenceOverDb:
                    if (_behaviour.IsDataLoadingFromFsEnabled && base.ExecuteCheckDataExistence(key, identity))
                    {
                        res = base.ExecuteLoadData(key, identity);
                    }
                    if (res != null)
                    {
                        return res;
                    }
                    // Here the database is read without an existence check, and a null from it is
                    // returned as is.
                    if (_behaviour.IsDataLoadingFromDbEnabled)
                    {
                        res = _dbDAL.LoadData(key, identity);
                    }
                    return res;
                default:
                    throw new MITEBEX_InvalidOperationException(634564562, "Unsupported load precedente " + _behaviour.DataLoadingPrecedence);
            }
        }

        /// <summary>
        /// Writes to every enabled store; precedence fixes only the order. The backup codes each
        /// store returns are concatenated, first store first. An exception from the first store
        /// propagates before the second is written, so the order decides which store may end up
        /// holding the data alone.
        /// </summary>
        protected override MITEBEX_IBackupCode[] ExecuteSaveData(XmlNode o, MITEBEX_ICode key, MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity)
        {
            List<MITEBEX_IBackupCode> res = new List<MITEBEX_IBackupCode>();
            switch (_behaviour.DataSavingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs:
                    if (_behaviour.IsDataSavingToDbEnabled)
                    {
                        res.AddRange(_dbDAL.SaveData(o, key, saveMode, identity));
                    }
                    if (_behaviour.IsDataSavingToFsEnabled)
                    {
                        res.AddRange(base.ExecuteSaveData(o, key, saveMode, identity));
                    }
                    return res.ToArray();
                case MITEBEX_DbFsPrecedence.FsHasPrecedenceOverDb:
                    if (_behaviour.IsDataSavingToFsEnabled)
                    {
                        res.AddRange(base.ExecuteSaveData(o, key, saveMode, identity));
                    }
                    if (_behaviour.IsDataSavingToDbEnabled)
                    {
                        res.AddRange(_dbDAL.SaveData(o, key, saveMode, identity));
                    }
                    return res.ToArray();
                default:
                    throw new MITEBEX_InvalidOperationException(634564533, "Unsupported save precedente " + _behaviour.DataSavingPrecedence);
            }
        }

        /// <summary>
        /// Deletes from every enabled store that reports the key as existing, in precedence order.
        /// A key present in only one store is removed from that one without calling delete on the
        /// other. Uses the deleting flags and DataDeletingPrecedence, not the loading ones.
        /// </summary>
        protected override void ExecuteDeleteData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            switch (_behaviour.DataDeletingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs:
                    if (_behaviour.IsDataDeletingToDbEnabled && _dbDAL.CheckDataExistence(key, identity))
                    {
                        _dbDAL.DeleteData(key, identity);
                    }
                    if (_behaviour.IsDataDeletingToFsEnabled && base.ExecuteCheckDataExistence(key, identity))
                    {
                        base.ExecuteDeleteData(key, identity);
                    }
                    break;
                case MITEBEX_DbFsPrecedence.FsHasPrecedenceOverDb:
                    if (_behaviour.IsDataDeletingToFsEnabled && base.ExecuteCheckDataExistence(key, identity))
                    {
                        base.ExecuteDeleteData(key, identity);
                    }
                    if (_behaviour.IsDataDeletingToDbEnabled && _dbDAL.CheckDataExistence(key, identity))
                    {
                        _dbDAL.DeleteData(key, identity);
                    }
                    break;
                default:
                    throw new MITEBEX_InvalidOperationException(634564530, "Unsupported delete precedente " + _behaviour.DataSavingPrecedence);
            }
        }

        /// <summary>
        /// Returns true as soon as any enabled store has the key. It follows the loading flags and
        /// DataLoadingPrecedence, matching the stores ExecuteLoadData can reach. Precedence changes
        /// only which check runs first; with both loading flags off it returns false.
        /// </summary>
        protected override bool ExecuteCheckDataExistence(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            switch (_behaviour.DataLoadingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs:
                    if (_behaviour.IsDataLoadingFromDbEnabled && _dbDAL.CheckDataExistence(key, identity))
                    {
                        return true;
                    }
                    if (_behaviour.IsDataLoadingFromFsEnabled && base.ExecuteCheckDataExistence(key, identity))
                    {
                        return true;
                    }
                    break;
                case MITEBEX_DbFsPrecedence.FsHasPrecedenceOverDb:
                    if (_behaviour.IsDataLoadingFromFsEnabled && base.ExecuteCheckDataExistence(key, identity))
                    {
                        return true;
                    }
                    if (_behaviour.IsDataLoadingFromDbEnabled && _dbDAL.CheckDataExistence(key, identity))
                    {
                        return true;
                    }
                    break;
                default:
                    throw new MITEBEX_InvalidOperationException(636564261, "Unsupported data existence check precedence " + _behaviour.DataLoadingPrecedence);
            }
            return false;
        }

        /// <summary>
        /// Lists keys from every enabled loading store, database first, ignoring precedence. A key
        /// held in both stores appears twice in the list handed to GetUniqueValues.
        /// </summary>
        protected override MITEBEX_ICode[] ExecuteGetAllKeys()
        {
            List<MITEBEX_ICode> res = new List<MITEBEX_ICode>();
            if (_behaviour.IsDataLoadingFromDbEnabled)
            {
                res.AddRange(_dbDAL.GetAllKeys());
            }
            if (_behaviour.IsDataLoadingFromFsEnabled)
            {
                res.AddRange(base.ExecuteGetAllKeys());
            }
            // eliminino i record ripetuti
            List<MITEBEX_ICode> ris = MITEBEX_UtilsCodes.GetUniqueValues(res);
            return ris.ToArray();
        }

        /// <summary>
        /// Reads the base filesystem settings and the database settings from the same node, then
        /// replaces Behaviour with the "behaviour" child, passing a fresh default behaviour
        /// (everything enabled, database first) as the fallback value.
        /// </summary>
        public override void FromXmlNode(XmlNode nodo)
        {
            base.FromXmlNode(nodo);
            _dbDAL.FromXmlNode(nodo);

            Behaviour = SerializationProcessor.FromParentXmlNode_Legacy<MITEBEX_DbFsDALBehaviour>(nodo, "behaviour",
                                                                                              new MITEBEX_DbFsDALBehaviour());
        }

        /// <summary>
        /// Mirror of FromXmlNode: the base, database and behaviour settings are all written into
        /// the same parentNode, under the "behaviour" name that FromXmlNode reads back.
        /// </summary>
        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);
            _dbDAL.SerializeInfoIntoXmlNode(parentNode);

            SerializationProcessor.SerializeIntoXmlNode_Legacy<MITEBEX_DbFsDALBehaviour>(parentNode, Behaviour, "behaviour");
        }

        #region DAL IBackupable methods

        /// <summary>
        /// Same merge as ExecuteGetAllKeys, applied to the backups of itemKey; it follows the
        /// loading flags only.
        /// </summary>
        public override MITEBEX_IBackupCode[] GetAllBackupCodes(MITEBEX_IBackupableCode itemKey)
        {
            List<MITEBEX_IBackupCode> res = new List<MITEBEX_IBackupCode>();
            if (_behaviour.IsDataLoadingFromDbEnabled)
            {
                res.AddRange(_dbDAL.GetAllBackupCodes(itemKey));
            }
            if (_behaviour.IsDataLoadingFromFsEnabled)
            {
                res.AddRange(base.GetAllBackupCodes(itemKey));
            }
            // eliminino i record ripetuti
            List<MITEBEX_IBackupCode> ris = MITEBEX_UtilsCodes.GetUniqueValues(res);
            return ris.ToArray();
        }

        /// <summary>
        /// Like ExecuteLoadData, but each store is read only after CheckBackupDataExistence
        /// confirms the backup, for both the first store and the fallback store. A null result
        /// means no enabled store holds the backup.
        /// </summary>
        public override XmlNode LoadBackupData(MITEBEX_IBackupCode backupKey)
        {
            XmlNode res = null;
            switch (_behaviour.DataLoadingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs:
                    if (_behaviour.IsDataLoadingFromDbEnabled && _dbDAL.CheckBackupDataExistence(backupKey))
                    {
                        res = _dbDAL.LoadBackupData(backupKey);
                    }
                    if (res != null)
                    {
                        return res;
                    }
                    if (_behaviour.IsDataLoadingFromFsEnabled && base.CheckBackupDataExistence(backupKey))
                    {
                        res = base.LoadBackupData(backupKey);
                    }
                    return res;
                case MITEBEX_DbFsPrecedence.FsHasPrecedenceOverDb:
                    if (_behaviour.IsDataLoadingFromFsEnabled && base.CheckBackupDataExistence(backupKey))
                    {
                        res = base.LoadBackupData(backupKey);
                    }
                    if (res != null)
                    {
                        return res;
                    }
                    if (_behaviour.IsDataLoadingFromDbEnabled && _dbDAL.CheckBackupDataExistence(backupKey))
                    {
                        res = _dbDAL.LoadBackupData(backupKey);
                    }
                    return res;
                default:
                    throw new MITEBEX_InvalidOperationException(354564342, "Unsupported load precedente " + _behaviour.DataLoadingPrecedence);
            }
        }

        /// <summary>
        /// Follows the same rules as ExecuteDeleteData: every enabled store that holds the backup
        /// is cleared, in DataDeletingPrecedence order.
        /// </summary>
        public override void DeleteBackupData(MITEBEX_IBackupCode backupKey)
        {
            switch (_behaviour.DataDeletingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs:
                    if (_behaviour.IsDataDeletingToDbEnabled && _dbDAL.CheckBackupDataExistence(backupKey))
                    {
                        _dbDAL.DeleteBackupData(backupKey);
                    }
                    if (_behaviour.IsDataDeletingToFsEnabled && base.CheckBackupDataExistence(backupKey))
                    {
                        base.DeleteBackupData(backupKey);
                    }
                    break;
                case MITEBEX_DbFsPrecedence.FsHasPrecedenceOverDb:
                    if (_behaviour.IsDataDeletingToFsEnabled && base.CheckBackupDataExistence(backupKey))
                    {
                        base.DeleteBackupData(backupKey);
                    }
                    if (_behaviour.IsDataDeletingToDbEnabled && _dbDAL.CheckBackupDataExistence(backupKey))
                    {
                        _dbDAL.DeleteBackupData(backupKey);
                    }
                    break;
                default:
                    throw new MITEBEX_InvalidOperationException(634513535, "Unsupported delete precedente " + _behaviour.DataSavingPrecedence);
            }
        }

        #endregion

        /// <summary>
        /// Merges search hits from both enabled stores, database first, regardless of precedence.
        /// The database search receives only searchHandlerKey, while the filesystem search also
        /// receives fullSearchHandlerKey.
        /// </summary>
        protected override KeyValuePair<MITEBEX_ICode, XmlNode>[] ExecuteFindBySearchHandler(string searchHandlerKey, string fullSearchHandlerKey, IDictionary<string, object> parameters, MITEBEX_IIdentityProfile identity)
        {
            List<KeyValuePair<MITEBEX_ICode, XmlNode>> res = new List<KeyValuePair<MITEBEX_ICode, XmlNode>>();
            if (_behaviour.IsDataLoadingFromDbEnabled)
            {
                res.AddRange(_dbDAL.FindBySearchHandler(searchHandlerKey, parameters, identity));
            }

            if (_behaviour.IsDataLoadingFromFsEnabled)
            {
                res.AddRange(base.ExecuteFindBySearchHandler(searchHandlerKey, fullSearchHandlerKey, parameters, identity));
            }

            // eliminino i record ripetuti
            List<KeyValuePair<MITEBEX_ICode, XmlNode>> ris = MITEBEX_UtilsCodes.GetUniqueValues(res);
            return ris.ToArray();
        }

        /// <summary>
        /// Counts matches so that an item present in both stores counts once. The database supplies
        /// a count directly, and filesystem hits are added only when their key is absent from the
        /// database. Example: a database count of 5, and a filesystem search finding 4 items of
        /// which 3 exist in the database, gives 5 + 1 = 6.
        /// </summary>
        protected override int ExecuteCountBySearchHandler(string countHandlerKey, string fullCountHandlerKey, IDictionary<string, object> parameters, MITEBEX_IIdentityProfile identity)
        {
            int count = 0;
            switch (_behaviour.DataLoadingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs:
                case MITEBEX_DbFsPrecedence.FsHasPrecedenceOverDb:
                    // come la ricerca: entrambe le sorgenti abilitate, un item presente in entrambe contato una volta
                    if (_behaviour.IsDataLoadingFromDbEnabled)
                    {
                        // Only the database count is used here; the database items themselves are
                        // never fetched.
                        count += _dbDAL.CountBySearchHandler(countHandlerKey, parameters, identity);
                    }
                    if (_behaviour.IsDataLoadingFromFsEnabled)
                    {
                        // The filesystem side runs the full search with the count keys and counts
                        // hits one by one; with the database enabled, each hit costs one existence
                        // check.
                        foreach (var item in base.ExecuteFindBySearchHandler(countHandlerKey, fullCountHandlerKey, parameters, identity))
                        {
                            // With the database disabled every filesystem hit counts, so the
                            // result equals the length of the filesystem search.
                            if (!_behaviour.IsDataLoadingFromDbEnabled || !_dbDAL.CheckDataExistence(item.Key, identity))
                            {
                                count++;
                            }
                        }
                    }
                    break;
            }
            // Any precedence value other than the two cases leaves count at 0, since the switch
            // has no default.
            return count;
        }
    }
}
