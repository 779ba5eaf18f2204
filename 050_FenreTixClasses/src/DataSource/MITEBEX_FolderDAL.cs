using System.Collections.Generic;
using System.IO;
using System.Xml;
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.DataSource
{
    /// <summary>
    /// Accesso totale ai file del Fs, decodifica dell'intera cartella e filtra solo i .xml.
    /// </summary>
    public class MITEBEX_FolderDAL : MITEBEX_FSDAL
    {
        #region Costruttori
        /// <summary>
        /// Inizializza l'oggetto.
        /// </summary>
        /// <param name="environmentHook">hook d'ambiente</param>
        public MITEBEX_FolderDAL(MITEBEX_IService environmentHook) : base(environmentHook)
        {
        }

        /// <summary>
        /// Inizializza l'oggetto immediatamente impostando la base repository.
        /// </summary>
        /// <param name="environmentHook">hook d'ambiente</param>
        /// <param name="repositoryBaseFolderPath">path radice del repository</param>
        /// <param name="repositoryAutoConfigMode">modalità di autogenerazione della Root (se repositoryBaseFolderPath è nullo)</param>
        public MITEBEX_FolderDAL(MITEBEX_IService environmentHook, string repositoryBaseFolderPath, MITEBEX_FSDALAutoConfigMode repositoryAutoConfigMode)
            : base(environmentHook, repositoryBaseFolderPath, repositoryAutoConfigMode)
        {
        }
        #endregion Costruttori

        #region Implementazione proprietà
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_FolderDAL));
        private MITEBEX_IResourceManager _lazyResourcesDAL = null;
        #endregion Implementazione proprietà

        #region Proprietà
        /// <summary>
        /// Direttiva: nome breve del file dell'oggetto.
        /// </summary>
        /// <remarks>this member is virtual so that can be overridden by derived classess if they want</remarks>
        public virtual string ItemFileShortName
        {
            get{return "itemData";}
        }
        
        /// <summary>
        /// Direttiva: nome del file dell'oggetto del codice dato all'interno della cartella relativa allo stesso (non path completo). Si tratta dell'aggregazione tra nome breve del file dell'oggetto ed estensione di file dell'oggetto.
        /// </summary>
        public string ItemFileName
        {
            get{return ItemFileShortName + ItemFileExtension ;}
        }
        
        /// <summary>
        /// Direttiva: il DAL dei resource, inizializzato pigramente.
        /// </summary>
        public MITEBEX_IResourceManager ResourcesDAL
        {
            get
            {
                if (_lazyResourcesDAL == null)
                {
                    _lazyResourcesDAL = GetNewResourcesDAL();
                }
                return _lazyResourcesDAL;
            }
        }
        #endregion Proprietà

        #region API
        /// <summary>
        /// Restituisce un oggetto _ResourcesDAL correttamente inizializzato per l'host DAL corrente.
        /// </summary>
        /// <returns>il DAL dei resource</returns>
        protected virtual MITEBEX_IResourceManager GetNewResourcesDAL()
        {
            return new MITEBEX_FolderResourcesDAL(this, Parent);
        }
        
        /// <summary>
        /// Restituisce il full path del file dell'oggetto corrispondente al codice dato, tenendo conto degli hook e di tutte le proprietà del Folder DAL.<br/>Calcolo partendo dal folder path dell'oggetto.
        /// </summary>
        /// <param name="key">codice dell'oggetto</param>
        /// <returns>il full path</returns>
        public override string GetFileFullPathForItemKey(MITEBEX_ICode key)
        {
            if (key == null)
            {
                string message = "Cannot get the file full path for the given key '" + key + "'";
                throw new MITEBEX_ArgumentException(1238, message, "key");
            }
            return Path.Combine(this.GetFolderFullPathForItemKey(key), this.ItemFileName);
        }

        /// <summary>
        /// Restituisce il full path del folder usato per l'oggetto identificato dal codice dato.<br/>Il risultato non finisce con un backslash.
        /// </summary>
        /// <param name="key">codice dell'oggetto</param>
        /// <returns>il full path</returns>
        public string GetFolderFullPathForItemKey(MITEBEX_ICode key)
        {
            if (_log.IsDebugEnabled)
            {
                _log.Debug("GetFolderFullPathForItemKey: Key=" + key);
            }
            return Path.Combine(RepositoryBaseFolderPath, key.Value);
        }

        /// <summary>
        /// Controlla l'esistenza dei dati relativi all'item con la chiave data.
        /// </summary>
        /// <param name="key">chiave dell'oggetto da verificare</param>
        /// <param name="identity">esecutore dell'operazione</param>
        /// <remarks>private ed abstract</remarks>
        protected override bool ExecuteCheckDataExistence(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            return File.Exists(GetFileFullPathForItemKey(key));
        }
        
        /// <summary>
        /// Restituisce il nome completo del file (con path) in base al codice di backup.<br/>Non modifica alcuno stato.
        /// </summary>
        /// <param name="backupKey">codice di backup</param>
        /// <returns>full path del file di backup, nella cartella dell'oggetto base</returns>
        /// <see cref="ItemFileExtension"/>
        /// <see cref="BackupFileExtension"/>
        public override string GetDateTimeBasedBackupFullFileName(MITEBEX_IBackupCode backupKey)
        {
            if (backupKey == null)
            {
                string message = "Cannot get the file full path for the given backup key '" + backupKey + "'";
                throw new MITEBEX_ArgumentException(1272, message, "backupKey");
            }
            return Path.Combine(GetFolderFullPathForItemKey(backupKey.ItemCode), ItemFileShortName + "." + backupKey.BackupToken + BackupFileExtension);
        }
        
        /// <summary>
        /// Carica l'oggetto dalla struttura di directory DAL.
        /// </summary>
        /// <param name="key">chiave dell'oggetto</param>
        /// <param name="identity">esecutore dell'operazione</param>
        /// <returns>l'oggetto XML caricato</returns>
        /// <remarks>private ed abstract</remarks>
        protected override XmlNode ExecuteLoadData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            string fileFullPath = GetFileFullPathForItemKey(key);
            var dom = MITEBEX_UtilsXml.GetDomFromFile(fileFullPath);
            return dom.DocumentElement;
        }

        /// <summary>
        /// Elimina la directory corrispondente all'oggetto identificato dalla chiave data.
        /// </summary>
        /// <param name="key">chiave dell'oggetto da eliminare permanentemente</param>
        /// <param name="identity">esecutore dell'operazione</param>
        /// <remarks>private ed abstract</remarks>
        protected override void ExecuteDeleteData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            string folderDir = GetFolderFullPathForItemKey(key);
            _log.DebugFormat("Deleting folder '{0}'...", folderDir);
            Directory.Delete(folderDir, true);
            _log.DebugFormat("Deleted folder '{0}'", folderDir);
        }

        /// <summary>
        /// Estrai tutte le chiavi basandosi sulla struttura di directory.
        /// </summary>
        /// <returns>lista delle chiavi</returns>
        /// <remarks>private ed abstract</remarks>
        protected override MITEBEX_ICode[] ExecuteGetAllKeys()
        {
            List<MITEBEX_ICode> report = new List<MITEBEX_ICode>();
            DirectoryInfo baseDirInfo = new DirectoryInfo(RepositoryBaseFolderPath);
            if (! baseDirInfo.Exists)
            {
                return report.ToArray();
            }
            DirectoryInfo[] baseDirInfos = baseDirInfo.GetDirectories();
            DirectoryInfo[] filtered = MITEBEX_FileSystemDataSourceUtils.GlobalFilter(baseDirInfos);
            foreach (DirectoryInfo childDir in filtered)
            {
                string name = childDir.Name;
                MITEBEX_ICode currCode = GetNewCode(name);
                report.Add(currCode);
            }
            return report.ToArray();
        }
        

        /// <summary>
        /// Non fornisce alcun autorizzatore.
        /// </summary>
        /// <remarks>private ed  abstract</remarks>
        protected override MITEBEX_IAuthorizationManager GetAuthorizationManager()
        {
            return null;
        }
        #endregion API

        #region Backup management
        /// <summary>
        /// Restituisce tutti gli oggetti di backup disponibili con chiave la concatenazione della chiave dell'oggetto backupable e del tipo di backup.
        /// </summary>
        /// <param name="itemKey">chiave di backupable</param>
        /// <returns>lista dei codici dell'oggetto di backup</returns>
        public override MITEBEX_IBackupCode[] GetAllBackupCodes(MITEBEX_IBackupableCode itemKey)
        {
            string folder = Path.Combine(RepositoryBaseFolderPath, itemKey.Value);
            string leftToken = ItemFileShortName + ".";
            string rightToken = BackupFileExtension;
            string[] files = Directory.GetFiles(folder, leftToken + "*" + rightToken);
            MITEBEX_IBackupCode[] report = new MITEBEX_IBackupCode[files.Length];
            int index = 0;
            foreach (var file in files)
            {
                string token = GetBackupToken(leftToken, rightToken, file);
                MITEBEX_IBackupCode currCode = itemKey.GetBackupCodeForToken(token);
                report[index] = currCode;
                index++;
            }
            return report;
        }
        
        /// <summary>
        /// Estrae il token di backup dal nome del file, togliendo prefisso e suffisso.
        /// </summary>
        /// <param name="leftToken">prefisso del nome del file</param>
        /// <param name="rightToken">suffisso del nome del file</param>
        /// <param name="path">path del file di backup</param>
        protected virtual string GetBackupToken(string leftToken, string rightToken, string path)
        {
            FileInfo fi = new FileInfo(path);
            string result = fi.Name;
            return result.Substring(leftToken.Length, result.Length - rightToken.Length - leftToken.Length);
        }
        
        /// <summary>
        /// Controlla l'esistenza dei dati relativi all'item con la chiave data.<br/>Confrontare con la stessa API del DataSourceFS.
        /// </summary>
        /// <param name="backupKey">chiave di backup</param>
        public override bool CheckBackupDataExistence(MITEBEX_IBackupCode backupKey)
        {
            string fileFullPath = GetDateTimeBasedBackupFullFileName(backupKey);
            return File.Exists(fileFullPath);
        }
        
        /// <summary>
        /// Carica l'oggetto come un file xml.<br/>Confrontare con la stessa API del DataSourceFS.
        /// </summary>
        /// <param name="backupKey">chiave di backup dell'oggetto</param>
        public override XmlNode LoadBackupData(MITEBEX_IBackupCode backupKey)
        {
            string fileFullPath = GetDateTimeBasedBackupFullFileName(backupKey);
            var dom = MITEBEX_UtilsXml.GetDomFromFile(fileFullPath);
            return dom.DocumentElement;
        }
        
        /// <summary>
        /// Cancella dati di backup.
        /// </summary>
        /// <param name="backupKey">chiave di backup</param>
        /// <remarks>Confrontare con la stessa API del DataSourceFS</remarks>
        public override void DeleteBackupData(MITEBEX_IBackupCode backupKey)
        {
            string fileFullPath = GetDateTimeBasedBackupFullFileName(backupKey);
            File.Delete(fileFullPath);
        }
        #endregion Backup management

        #region Resources management
        /// <summary>
        /// Restituisce le informazioni di tutte le risorse dell'item.
        /// </summary>
        /// <param name="itemCode">codice dell'item</param>
        /// <returns>codici delle risorse</returns>
        public override MITEBEX_ICode[] GetAllResourcesCodes(MITEBEX_ICode itemCode)
        {
            return ResourcesDAL.GetAllResourcesCodes(itemCode);
        }

        /// <summary>
        /// Cerca una risorsa dell'item in base al suo codice.
        /// </summary>
        /// <param name="itemCode">codice dell'item</param>
        /// <param name="resourceCode">codice della risorsa</param>
        /// <param name="generateNewResourceCodeIfNotFound">se generare un nuovo codice quando la risorsa non è trovata</param>
        /// <returns>codice della risorsa</returns>
        public override MITEBEX_ICode FindResourceByCode(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode, bool generateNewResourceCodeIfNotFound)
        {
            return ResourcesDAL.FindResourceByCode(itemCode, resourceCode, generateNewResourceCodeIfNotFound);
        }
        
        /// <summary>
        /// Salva una risorsa legata ad un oggetto.
        /// </summary>
        /// <param name="itemCode">itemCode</param>
        /// <param name="resourceCode">resourceCode</param>
        /// <param name="resourceContent">resourceContent</param>
        /// <returns>vettore di dimensione due con le chiavi di risorsa da utilizzare per caricamento rispettivamente originale e versione processata</returns>
        /// <exception cref="MITEBEX_ArgumentException">se uno dei parametri non è valido</exception>
        public override MITEBEX_ICode[] SaveResource(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode, MemoryStream resourceContent)
        {
            return ResourcesDAL.SaveResource(itemCode, resourceCode, resourceContent);
        }
        
        /// <summary>
        /// Cancella una risorsa legata ad un oggetto, sia la versione follow che quella processed (se suo figlio)
        /// </summary>
        /// <param name="itemCode">codice dell'item</param>
        /// <param name="resourceCode">codice della risorsa</param>
        public override void DeleteResource(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode)
        {
            ResourcesDAL.DeleteResource(itemCode, resourceCode);
        }
        #endregion Resources management
    }
}
