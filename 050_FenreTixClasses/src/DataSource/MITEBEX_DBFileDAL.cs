using System.Collections.Generic;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.DataSource
{
    /// <summary>
    /// Strategia di accesso ai file attraverso DAL.
    /// </summary>
    public class MITEBEX_DBFileDAL : MITEBEX_FileDAL
    {
        #region Costruttori
        /// <summary>
        /// Inizializza l'oggetto.
        /// </summary>
        /// <param name="environmentHook">hook d'ambiente</param>
        public MITEBEX_DBFileDAL(MITEBEX_IService environmentHook)
            : base(environmentHook)
        {
            _dbDAL = new MITEBEX_DbXmlDAL(environmentHook);
        }

        /// <summary>
        /// Inizializza l'oggetto impostando le proprietà in costruzione.
        /// </summary>
        /// <param name="environmentHook">hook d'ambiente</param>
        /// <param name="rbf">path radice del repository</param>
        /// <param name="repositoryAutoConfigMode">modalità di autogenerazione della Root</param>
        public MITEBEX_DBFileDAL(MITEBEX_IService environmentHook, string rbf, MITEBEX_FSDALAutoConfigMode repositoryAutoConfigMode)
            : base(environmentHook, rbf, repositoryAutoConfigMode)
        {
            _dbDAL = new MITEBEX_DbXmlDAL(environmentHook);
        }
        #endregion Costruttori

        #region Proprietà implementativa
        private readonly MITEBEX_DbXmlDAL _dbDAL;
        #endregion Proprietà implementativa

        #region Proprietà
        /// <summary>
        /// Strategia di comportamento
        /// </summary>
        public MITEBEX_DbFsDALBehaviour Behaviour { get; private set; } = new MITEBEX_DbFsDALBehaviour();

        /// <summary>
        /// Connection string per l'accesso ai dati.
        /// </summary>
        public string ConnectionString
        {
            get { return _dbDAL.ConnectionString; }
            set { _dbDAL.ConnectionString = value; }
        }

        /// <summary>
        /// SaveAllowOverwrite comando di salvataggio parametrizzato
        /// </summary>
        public string SaveAllowOverwriteCommand
        {
            get { return _dbDAL.SaveAllowOverwriteCommand; }
            set { _dbDAL.SaveAllowOverwriteCommand = value; }
        }

        /// <summary>
        /// SaveAllowOverwriteWithBackup comando di salvataggio parametrizzato
        /// </summary>
        public string SaveAllowOverwriteWithBackupCommand
        {
            get { return _dbDAL.SaveAllowOverwriteWithBackupCommand; }
            set { _dbDAL.SaveAllowOverwriteWithBackupCommand = value; }
        }
        public override string FullSearchHandlerKeyFormat
        {
            get { return (_dbDAL!=null) ? _dbDAL.FullSearchHandlerKeyFormat : base.FullSearchHandlerKeyFormat; }
            set
            {
                base.FullSearchHandlerKeyFormat = value;
                if (_dbDAL != null)
                {
                    _dbDAL.FullSearchHandlerKeyFormat = value;
                }
            }
        }
        public override string DefaultFindBySearchHandlerKey
        {
            get { return (_dbDAL!=null) ? _dbDAL.DefaultFindBySearchHandlerKey : base.DefaultFindBySearchHandlerKey; }
            set
            {
                base.DefaultFindBySearchHandlerKey = value;
                if (_dbDAL != null)
                {
                    _dbDAL.DefaultFindBySearchHandlerKey = value;
                }
            }
        }
        public override string FullCountHandlerKeyFormat
        {
            get { return (_dbDAL != null) ? _dbDAL.FullCountHandlerKeyFormat : base.FullCountHandlerKeyFormat; }
            set
            {
                base.FullCountHandlerKeyFormat = value;
                if (_dbDAL != null)
                {
                    _dbDAL.FullCountHandlerKeyFormat = value;
                }
            }
        }
        public override string DefaultCountBySearchHandlerKey
        {
            get { return (_dbDAL!=null) ? _dbDAL.DefaultCountBySearchHandlerKey : base.DefaultCountBySearchHandlerKey; }
            set
            {
                base.DefaultCountBySearchHandlerKey = value;
                if (_dbDAL != null)
                {
                    _dbDAL.DefaultCountBySearchHandlerKey = value;
                }
            }
        }
        
        /// <summary>
        /// SaveDontAllowOverwrite comando di salvataggio parametrizzato
        /// </summary>
        public string SaveDontAllowOverwriteCommand
        {
            get { return _dbDAL.SaveDontAllowOverwriteCommand; }
            set { _dbDAL.SaveDontAllowOverwriteCommand = value; }
        }

        /// <summary>
        /// Load comando di caricamento parametrizzato
        /// </summary>
        public string LoadCommand
        {
            get { return _dbDAL.LoadCommand; }
            set { _dbDAL.LoadCommand = value; }
        }

        /// <summary>
        /// Delete comando di cancellazione parametrizzato
        /// </summary>
        public string DeleteCommand
        {
            get { return _dbDAL.DeleteCommand; }
            set { _dbDAL.DeleteCommand = value; }
        }

        /// <summary>
        /// GetAllCodes comando di estrazione delle chiavi parametrizzato
        /// </summary>
        public string GetAllCodesCommand
        {
            get { return _dbDAL.GetAllCodesCommand; }
            set { _dbDAL.GetAllCodesCommand = value; }
        }

        /// <summary>
        /// CheckDataExistence comando di estrazione delle chiavi parametrizzato
        /// </summary>
        public string CheckDataExistenceCommand
        {
            get { return _dbDAL.CheckDataExistenceCommand; }
            set { _dbDAL.CheckDataExistenceCommand = value; }
        }

        /// <summary>
        /// CheckBackupDataExistence comando di estrazione delle chiavi parametrizzato
        /// </summary>
        public string CheckBackupDataExistenceCommand
        {
            get { return _dbDAL.CheckBackupDataExistenceCommand; }
            set { _dbDAL.CheckBackupDataExistenceCommand = value; }
        }

        /// <summary>
        /// GetAllResourcesCodes comando di estrazione delle chiavi parametrizzato
        /// </summary>
        public string GetAllResourcesCodesCommand
        {
            get { return _dbDAL.GetAllResourcesCodesCommand; }
            set { _dbDAL.GetAllResourcesCodesCommand = value; }
        }

        /// <summary>
        /// GetAllBackupCodes comando di estrazione delle chiavi parametrizzato
        /// </summary>
        public string GetAllBackupCodesCommand
        {
            get { return _dbDAL.GetAllBackupCodesCommand; }
            set { _dbDAL.GetAllBackupCodesCommand = value; }
        }

        /// <summary>
        /// LoadBackupData comando di estrazione delle chiavi parametrizzato
        /// </summary>
        public string LoadBackupDataCommand
        {
            get { return _dbDAL.LoadBackupDataCommand; }
            set { _dbDAL.LoadBackupDataCommand = value; }
        }

        /// <summary>
        /// DeleteBackupData comando di estrazione delle chiavi parametrizzato
        /// </summary>
        public string DeleteBackupDataCommand
        {
            get { return _dbDAL.DeleteBackupDataCommand; }
            set { _dbDAL.DeleteBackupDataCommand = value; }
        }
        #endregion Proprietà

        #region Override di metodi base permanenza
        /// <summary>
        /// Estrae l'oggetto corrispondente all'identificativo dato.
        /// </summary>
        /// <param name="key">codice dell'oggetto nel DB</param>
        /// <param name="identity">nome dell'utente richiedente il caricamento</param>
        /// <remarks>private ed abstract</remarks>
        protected override XmlNode ExecuteLoadData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            XmlNode o = null;
            switch (Behaviour.DataLoadingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs:
                    /* caricamento solo da DB o da DB e poi da Fs*/
                    if (Behaviour.IsDataLoadingFromDbEnabled && _dbDAL.CheckDataExistence(key, identity))
                    {
                        o = _dbDAL.LoadData(key, identity);
                    }
                    if (o != null)
                    {
                        return o;
                    }
                    if (Behaviour.IsDataLoadingFromFsEnabled)
                    {
                        o = base.ExecuteLoadData(key, identity);
                    }
                    return o;
                case MITEBEX_DbFsPrecedence.FsHasPrecedenceOverDb:
                    /* caricamento solo da Fs o da Fs e poi da DB'*/
                    if (Behaviour.IsDataLoadingFromFsEnabled && base.ExecuteCheckDataExistence(key, identity))
                    {
                        o = base.ExecuteLoadData(key, identity);
                    }
                    if (o != null)
                    {
                        return o;
                    }
                    if (Behaviour.IsDataLoadingFromDbEnabled)
                    {
                        o = _dbDAL.LoadData(key, identity);
                    }
                    return o;
                default:
                    throw new MITEBEX_InvalidOperationException(634564562, "Unsupported load precedente " + Behaviour.DataLoadingPrecedence);
            }
        }

        /// <summary>
        /// Salva i dati specificati nell'oggetto con la chiave indicata.
        /// </summary>
        /// <param name="o">stato attuale dell'oggetto da salvare permanentemente</param>
        /// <param name="key">codice dell'oggetto</param>
        /// <param name="saveMode">metodo di salvataggio</param>
        /// <param name="identity">esecutore dell'operazione</param>
        /// <returns>chiave con cui si può tornare indietro allo stato attuale dell'oggetto</returns>
        /// <remarks>private ed abstract</remarks>
        protected override MITEBEX_IBackupCode[] ExecuteSaveData(XmlNode o, MITEBEX_ICode key, MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity)
        {
            List<MITEBEX_IBackupCode> backupCodes = new List<MITEBEX_IBackupCode>();
            switch (Behaviour.DataSavingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs:
                    /* salvataggio prima su DB e poi su Fs*/
                    if (Behaviour.IsDataSavingToDbEnabled)
                    {
                        backupCodes.AddRange(_dbDAL.SaveData(o, key, saveMode, identity));
                    }
                    if (Behaviour.IsDataSavingToFsEnabled)
                    {
                        backupCodes.AddRange( base.ExecuteSaveData(o, key, saveMode, identity));
                    }
                    return backupCodes.ToArray();
                case MITEBEX_DbFsPrecedence.FsHasPrecedenceOverDb:
                    /* salvataggio prima su Fs e poi su DB'*/
                    if (Behaviour.IsDataSavingToFsEnabled)
                    {
                        backupCodes.AddRange( base.ExecuteSaveData(o, key, saveMode, identity));
                    }
                    if (Behaviour.IsDataSavingToDbEnabled)
                    {
                        backupCodes.AddRange(_dbDAL.SaveData(o, key, saveMode, identity));
                    }
                    return backupCodes.ToArray();
                default:
                    throw new MITEBEX_InvalidOperationException(634564533, "Unsupported save precedente " + Behaviour.DataSavingPrecedence);
            }
        }

        /// <summary>
        /// Elimina i dati dell'oggetto corrispondenti alla chiave data.
        /// </summary>
        /// <param name="key">chiave dell'oggetto da eliminare permanentemente</param>
        /// <param name="identity">esecutore dell'operazione</param>
        /// <remarks>private ed abstract</remarks>
        protected override void ExecuteDeleteData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            switch (Behaviour.DataDeletingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs:
                    /* cancellazione prima su DB e poi su Fs*/
                    if (Behaviour.IsDataDeletingToDbEnabled && _dbDAL.CheckDataExistence(key, identity))
                    {
                        _dbDAL.DeleteData(key, identity);
                    }
                    if (Behaviour.IsDataDeletingToFsEnabled && base.ExecuteCheckDataExistence(key, identity))
                    {
                        base.ExecuteDeleteData(key, identity);
                    }
                    break;
                case MITEBEX_DbFsPrecedence.FsHasPrecedenceOverDb:
                    /* cancellazione prima su Fs e poi su DB'*/
                    if (Behaviour.IsDataDeletingToFsEnabled && base.ExecuteCheckDataExistence(key, identity))
                    {
                        base.ExecuteDeleteData(key, identity);
                    }
                    if (Behaviour.IsDataDeletingToDbEnabled && _dbDAL.CheckDataExistence(key, identity))
                    {
                        _dbDAL.DeleteData(key, identity);
                    }
                    break;
                default:
                    throw new MITEBEX_InvalidOperationException(634564530, "Unsupported delete precedente " + Behaviour.DataDeletingPrecedence);
            }
        }

        /// <summary>
        /// Verifica se i dati esistono.
        /// </summary>
        /// <param name="key">chiave dell'oggetto da verificare</param>
        /// <param name="identity">esecutore dell'operazione</param>
        /// <remarks>private ed abstract</remarks>
        protected override bool ExecuteCheckDataExistence(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            switch (Behaviour.DataLoadingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs:
                    /* Controllo prima su DB e poi su Fs*/
                    if (Behaviour.IsDataLoadingFromDbEnabled && _dbDAL.CheckDataExistence(key, identity))
                    {
                        return true;
                    }
                    if (Behaviour.IsDataLoadingFromFsEnabled)
                    {
                        return base.ExecuteCheckDataExistence(key, identity);
                    }
                    break;
                case MITEBEX_DbFsPrecedence.FsHasPrecedenceOverDb:
                    /* controllo prima su Fs e poi su DB*/
                    if (Behaviour.IsDataLoadingFromFsEnabled && base.ExecuteCheckDataExistence(key, identity))
                    {
                        return true;
                    }
                    if (Behaviour.IsDataLoadingFromDbEnabled)
                    {
                       return _dbDAL.CheckDataExistence(key, identity);
                    }
                    break;
                default:
                    throw new MITEBEX_InvalidOperationException(636564261, "Unsupported data existence check precedence " + Behaviour.DataLoadingPrecedence);
            }
            return false;
        }

        /// <summary>
        /// Estrae le chiavi degli oggetti dal database e dal file system.
        /// </summary>
        /// <remarks>private ed abstract</remarks>
        protected override MITEBEX_ICode[] ExecuteGetAllKeys()
        {
            List<MITEBEX_ICode> keys = new List<MITEBEX_ICode>();
            if (Behaviour.IsDataLoadingFromDbEnabled)
            {
                keys.AddRange(_dbDAL.GetAllKeys());
            }
            if (Behaviour.IsDataLoadingFromFsEnabled)
            {
                keys.AddRange(base.ExecuteGetAllKeys());
            }
            var allKeys = MITEBEX_UtilsCodes.GetUniqueValues(keys);
            return allKeys.ToArray();
        }

        /// <summary>
        /// Carica l'oggetto assumendolo in stato serializzato xml.
        /// </summary>
        /// <param name="nodo">nodo xml sorgente</param>
        public override void FromXmlNode(XmlNode nodo)
        {
            base.FromXmlNode(nodo);
            _dbDAL.FromXmlNode(nodo);
            Behaviour = SerializationProcessor.FromParentXmlNode_Legacy<MITEBEX_DbFsDALBehaviour>(nodo, "behaviour", new MITEBEX_DbFsDALBehaviour());
        }

        /// <summary>
        /// Serializza l'oggetto.
        /// </summary>
        /// <param name="parentNode">nodo xml padre</param>
        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);
            _dbDAL.SerializeInfoIntoXmlNode(parentNode);
            SerializationProcessor.SerializeIntoXmlNode_Legacy<MITEBEX_DbFsDALBehaviour>(parentNode, Behaviour, "behaviour", MITEBEX_TypeSerializationMode.Full);
        }
        #endregion Override di metodi base permanenza

        #region Override di metodi base di backup
        /// <summary>
        /// Restituisce tutti gli oggetti di backup disponibili con chiave la concatenazione della chiave dell'oggetto backupable e del tipo di backup
        /// </summary>
        /// <param name="itemKey">chiave di backupable</param>
        /// <returns>lista dei codici dell'oggetto di backup</returns>
        public override MITEBEX_IBackupCode[] GetAllBackupCodes(MITEBEX_IBackupableCode itemKey)
        {
            List<MITEBEX_IBackupCode> keys = new List<MITEBEX_IBackupCode>();
            if (Behaviour.IsDataLoadingFromDbEnabled)
            {
                keys.AddRange(_dbDAL.GetAllBackupCodes(itemKey));
            }
            if (Behaviour.IsDataLoadingFromFsEnabled)
            {
                keys.AddRange(base.GetAllBackupCodes(itemKey));
            }
            var allKeys = MITEBEX_UtilsCodes.GetUniqueValues(keys);
            return allKeys.ToArray();
        }

        /// <summary>
        /// assa in load da un altro oggetto avente la stessa struttura
        /// </summary>
        /// <param name="backupKey">chiave di backup dell'oggetto</param>
        public override XmlNode LoadBackupData(MITEBEX_IBackupCode backupKey)
        {
            XmlNode o = null;
            switch (Behaviour.DataLoadingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs:
                    /* caricamento solo da DB o da DB e poi da Fs*/
                    if (Behaviour.IsDataLoadingFromDbEnabled && _dbDAL.CheckBackupDataExistence(backupKey))
                    {
                        o = _dbDAL.LoadBackupData(backupKey);
                    }
                    if (o != null)
                    {
                        return o;
                    }
                    if (Behaviour.IsDataLoadingFromFsEnabled && base.CheckBackupDataExistence(backupKey))
                    {
                        o = base.LoadBackupData(backupKey);
                    }
                    return o;
                case MITEBEX_DbFsPrecedence.FsHasPrecedenceOverDb:
                    /* caricamento solo da Fs o da Fs e poi da DB'*/
                    if (Behaviour.IsDataLoadingFromFsEnabled && base.CheckBackupDataExistence(backupKey))
                    {
                        o = base.LoadBackupData(backupKey);
                    }
                    if (o != null)
                    {
                        return o;
                    }
                    if (Behaviour.IsDataLoadingFromDbEnabled && _dbDAL.CheckBackupDataExistence(backupKey))
                    {
                        o = _dbDAL.LoadBackupData(backupKey);
                    }
                    return o;
                default:
                    throw new MITEBEX_InvalidOperationException(354564342, "Unsupported load precedente " + Behaviour.DataLoadingPrecedence);
            }
        }

        /// <summary>
        /// cancella dati di backup
        /// </summary>
        /// <param name="backupKey">chiave di backup</param>
        public override void DeleteBackupData(MITEBEX_IBackupCode backupKey)
        {
            switch (Behaviour.DataDeletingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs:
                    /* cancellazione prima su DB e poi su Fs*/
                    if (Behaviour.IsDataDeletingToDbEnabled && _dbDAL.CheckBackupDataExistence(backupKey))
                    {
                        _dbDAL.DeleteBackupData(backupKey);
                    }
                    if (Behaviour.IsDataDeletingToFsEnabled && base.CheckBackupDataExistence(backupKey))
                    {
                        base.DeleteBackupData(backupKey);
                    }
                    break;
                case MITEBEX_DbFsPrecedence.FsHasPrecedenceOverDb:
                    /* cancellazione prima su Fs e poi su DB'*/
                    if (Behaviour.IsDataDeletingToFsEnabled && base.CheckBackupDataExistence(backupKey))
                    {
                        base.DeleteBackupData(backupKey);
                    }
                    if (Behaviour.IsDataDeletingToDbEnabled && _dbDAL.CheckBackupDataExistence(backupKey))
                    {
                        _dbDAL.DeleteBackupData(backupKey);
                    }
                    break;
                default:
                    throw new MITEBEX_InvalidOperationException(634513535, "Unsupported delete precedente " + Behaviour.DataDeletingPrecedence);
            }
        }
        #endregion Override di metodi base di backup

        #region Override di metodi base di ricerca
        /// <summary>
        /// Cerca le info utili a ricerche successive
        /// </summary>
        /// <param name="searchHandlerKey">Chiave dell'handler di ricerca da usare</param>
        /// <param name="fullSearchHandlerKey">Chiave completa dell'handler di ricerca</param>
        /// <param name="parameters">Parametri elaborate dall'handler</param>
        /// <param name="identity">identificazione dell'utente chiamate</param>
        /// <returns>Un dictionary identificativo degli oggetti cercati , con chiave "itemCode" e contenuto le informazioni generali ritornate dall'handler in pasto.Il contenuto sarà processato dalle strategie di display</returns>
        /// <remarks>virtual/override</remarks>
        protected override KeyValuePair<MITEBEX_ICode, XmlNode>[] ExecuteFindBySearchHandler(string searchHandlerKey, string fullSearchHandlerKey, IDictionary<string, object> parameters, MITEBEX_IIdentityProfile identity)
        {
            List<KeyValuePair<MITEBEX_ICode, XmlNode>> keys = new List<KeyValuePair<MITEBEX_ICode, XmlNode>>();
            if (Behaviour.IsDataLoadingFromDbEnabled)
            {
                keys.AddRange(_dbDAL.FindBySearchHandler(searchHandlerKey, parameters, identity));
            }
            if (Behaviour.IsDataLoadingFromFsEnabled)
            {
                keys.AddRange(base.ExecuteFindBySearchHandler(searchHandlerKey, fullSearchHandlerKey, parameters,
                    identity));
            }
            var allKeys = MITEBEX_UtilsCodes.GetUniqueValues(keys);
            return allKeys.ToArray();
        }

        /// <summary>
        /// Esegue il conteggio di item basato sulla chiave di ricerca
        /// </summary>
        /// <param name="countHandlerKey">Verifica se esiste un handler finale di count specifico in virtù dei metadati (concatenazione di DefaultCountBySearchHandlerKey e nome del tipo di dati).Se non esiste, si usa  DefaultCountBySearchHandlerKe </param>
        /// <param name="fullCountHandlerKey">Verifica se esiste un handler finale di ricerca specifico in virtù dei metadati (concatenazione di DefaultFindBySearchHandlerKey e nome del tipo di dati).Se non esiste, si usa  DefaultFindBySearchHandlerKey </param>
        /// <param name="parameters">Parametri elaborati dall'handler</param>
        /// <param name="identity">identificazione dell'utente chiamante</param>
        /// <returns>Il numero di item contati</returns>
        /// <remarks>virtual/override</remarks>
        protected override int ExecuteCountBySearchHandler(string countHandlerKey, string fullCountHandlerKey, IDictionary<string, object> parameters, MITEBEX_IIdentityProfile identity)
        {
            int count = 0;
            switch (Behaviour.DataLoadingPrecedence)
            {
                case MITEBEX_DbFsPrecedence.DbHasPrecedenceOverFs:
                case MITEBEX_DbFsPrecedence.FsHasPrecedenceOverDb:
                    /* come la ricerca: entrambe le sorgenti abilitate, un item presente in entrambe contato una volta */
                    if (Behaviour.IsDataLoadingFromDbEnabled)
                    {
                        count += _dbDAL.CountBySearchHandler(countHandlerKey, parameters, identity);
                    }
                    if (Behaviour.IsDataLoadingFromFsEnabled)
                    {
                        foreach (var item in base.ExecuteFindBySearchHandler(countHandlerKey, fullCountHandlerKey, parameters, identity))
                        {
                            if (!Behaviour.IsDataLoadingFromDbEnabled || !_dbDAL.CheckDataExistence(item.Key, identity))
                            {
                                count++;
                            }
                        }
                    }
                    break;
                default:
                    break;
            }
            return count;
        }
        #endregion Override di metodi base di ricerca
    }
}
