using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using PrestaSharp.Factories;
using PrestaSharp.Entities;
using System.Net;
using CalvaViaUploader.BusinessLogic;
using RestSharp;
using System.Threading;
using CalvaViaUploader.Repository;

namespace CalvaViaUploader
{
    public class Program
    {
        #region PRIVATE STATIC FIELDS

        /// <summary>
        /// Permette di specificare il nome da usare per interblocco in caso di scaricamento degli ordini.
        /// </summary>
        private static readonly string MUTEX_NAME_ORDER_DOWNLOAD = @"Global\CalvaViaUploader_DownloadOrdini";

        /// <summary>
        /// Permette di specificare il nome da usare per interblocco in caso di caricamento modifiche.
        /// </summary>
        private static readonly string MUTEX_NAME_DATA_UPLOAD = @"Global\CalvaViaUploader_UploadModifiche";

        /// <summary>
        /// Permette di specificare il pattern del nome del file per il log comune.
        /// </summary>
        private static readonly string COMMON_TARGET_LOG_FILE_NAME_PATTERN = @"common.${shortdate}.log";

        /// <summary>
        /// Permette di specificare il pattern del nome del file per il log della sincronizzazione degli ordini.
        /// </summary>
        private static readonly string ORDERS_DOWNLOAD_TARGET_LOG_FILE_NAME_PATTERN = @"orders.download.${shortdate}.log";

        /// <summary>
        /// Permette di specificare il pattern del nome del file per il log della sincronizzazione delle modifiche.
        /// </summary>
        private static readonly string MODIFICATIONS_UPLOAD_TARGET_LOG_FILE_NAME_PATTERN = @"modifications.upload.${shortdate}.log";

        /// <summary>
        /// Permette di specificare se è richiesta la sincronizzazione degli ordini.
        /// </summary>
        private static bool ShouldDownloadOrders = false;

        /// <summary>
        /// Permette di specificare se è richiesta la sincronizzazione delle modifiche.
        /// </summary>
        private static bool ShouldUploadModifications = false;

        private static readonly log4net.ILog logger = log4net.LogManager.GetLogger(typeof(Program).Name);
        private static string logFilePath;

        #endregion

        #region PUBLIC STATIC PROPERTIES

        /// <summary>
        /// Id del batch corrente.
        /// </summary>
        public static int? BatchId = null;

        /// <summary>
        /// Stringa di connessione al database.
        /// </summary>
        public static string ConnectionString = null;

        /// <summary>
        /// host.
        /// </summary>
        public static string Host = null;

        /// <summary>
        /// Api key.
        /// </summary>
        public static string APIKey = null;

        /// <summary>
        /// Lingua predefinita.
        /// </summary>
        public static int? LanguageId = null;

        /// <summary>
        /// Categoria Home.
        /// </summary>
        public static int? HomeCategoryId = null;

        /// <summary>
        /// Lista delle lingue installate in prestashop.
        /// </summary>
        public static Dictionary<string, long> Languages = null;

        /// <summary>
        /// Definisce se il documento debba essere fatturato a terza parte.
        /// </summary>
        public static bool MustBillToAThirdParty = false;

        /// <summary>
        /// Definisce l'id del cliente di terza parte.
        /// </summary>
        public static int? ThirdPartyCustomerIdForBilling = null;

        /// <summary>
        /// Definisce l'id dell'indirizzo di fatturazione del cliente di terza parte.
        /// </summary>
        public static int? ThirdPartyCustomerAddressIdForBilling = null;

        /// <summary>
        /// Definisce se per ogni prodotto sia necessario verificare la sincronizzazione delle caratteristiche, indipendentemente non dell'eventuale modifica.
        /// </summary>
        public static bool SyncFeaturesForEveryProductSync = false;

        /// <summary>
        /// Definisce se per ogni prodotto sia necessario verificare la sincronizzazione delle categorie, indipendentemente non dell'eventuale modifica.
        /// </summary>
        public static bool SyncCategoriesForEveryProductSync = false;

        /// <summary>
        /// Definisce se per ogni prodotto sia necessario verificare la sincronizzazione delle variant, indipendentemente non dell'eventuale modifica.
        /// </summary>
        public static bool SyncOptionsForEveryProductSync = false;

        /// <summary>
        /// Definisce se durante la sincronizzazione della categoria debba essere inviata la data di inserimento.
        /// </summary>
        public static bool Categorie_InviaDataInserimento = true;

        /// <summary>
        /// Definisce se durante la sincronizzazione della categoria debba essere inviata la data di aggiornamento.
        /// </summary>
        public static bool Categorie_InviaDataAggiornamento = true;

        /// <summary>
        /// Definisce se scrivere i log delle richieste.
        /// </summary>
        public static bool Log_SentXml = false;

        /// <summary>
        /// Definisce se scrivere il contenuto delle risposte.
        /// </summary>
        public static bool Log_ResponseContent = false;

        /// <summary>
        /// Definisce se ricaricare le immagini di un articolo anche se non è stato modificato.
        /// </summary>
        public static bool AlwaysUploadImagesIfProductHaveBeenModified = false;

        /// <summary>
        /// Permette di accedere ai dati delle modifiche da sincronizzare.
        /// </summary>
        public static RepositoryAggiornamentoWeb RepositoryModificheDaSincronizzare = null;

        #endregion

        #region ENTRY POINT METHOD'

        static void Main(string[] args)
        {
            // Configuro il bootstrap.
            if (!Bootstrap(args))
            {
                return;
            }

            try
            {
                // Forzo la creazione di un nuovo liock sulla sincronizzazione dei dati, in modo da evitare che più istanze possano girare in parallelo.
                bool createdNew = true;

                if (ShouldDownloadOrders)
                {
                    bool mutexWasCreated = false;

                    using (Mutex mutex = new Mutex(createdNew, MUTEX_NAME_ORDER_DOWNLOAD, out mutexWasCreated))
                    {
                        if (mutexWasCreated)
                        {
                            SetOrdersDownloadLogFile();
                            DownloadOrders();
                            SetCommonLogFile();
                        }
                    }
                }

                if (ShouldUploadModifications)
                {
                    bool mutexWasCreated = false;

                    using (Mutex mutex = new Mutex(createdNew, MUTEX_NAME_DATA_UPLOAD, out mutexWasCreated))
                    {
                        if (mutexWasCreated)
                        {
                            SetModificationsUploadLogFile();
                            EnsureCommonDataIsUploaded();
                            UploadModifications();
                            SetCommonLogFile();
                        }
                    }
                }
            }
            catch (Exception exception)
            {
                // Salvo informazione.
                UpdateBatchStatus("ERRORE: " + exception.Message);
                logger.Error(exception);
            }
            finally
            {
                // Fine batch di aggiornamento.
                EndBatch();
            }
        }

        /// <summary>
        /// Esegue la fase di bootstrap da cui dipende il corretto funzionamento della macchina.
        /// </summary>
        /// <param name="commandLineArguments">L'insieme dei parametri della linea di comando.</param>
        /// <returns>Vero, se tutto è andato a buon fine, falso altrimenti.</returns>
        private static bool Bootstrap(string[] commandLineArguments)
        {
            bool actionCompletemenSuccessful = InitializeLoggingSettings();
            actionCompletemenSuccessful = actionCompletemenSuccessful && GetConfigurationFrom(commandLineArguments);
            actionCompletemenSuccessful = actionCompletemenSuccessful && LoadDatabaseConnectionString();
            actionCompletemenSuccessful = actionCompletemenSuccessful && CheckDatabaseConnection();
            actionCompletemenSuccessful = actionCompletemenSuccessful && StartNewBatch();
            actionCompletemenSuccessful = actionCompletemenSuccessful && CheckInternetConnection();
            actionCompletemenSuccessful = actionCompletemenSuccessful && LoadWebServiceHostAddress();
            actionCompletemenSuccessful = actionCompletemenSuccessful && CheckWebServiceAvailability();
            actionCompletemenSuccessful = actionCompletemenSuccessful && LoadWebServiceSecurityKey();
            actionCompletemenSuccessful = actionCompletemenSuccessful && CheckWebServiceSecurityKeyValidity();
            actionCompletemenSuccessful = actionCompletemenSuccessful && LoadDefaultLanguageId();
            actionCompletemenSuccessful = actionCompletemenSuccessful && LoadHomeCategoryId();
            actionCompletemenSuccessful = actionCompletemenSuccessful && LoadPrestaShopInstalledLanguages();
            actionCompletemenSuccessful = actionCompletemenSuccessful && CheckIfItalianLanguageIsInstalledInPrestaShop();
            actionCompletemenSuccessful = actionCompletemenSuccessful && EnsureStocksAreManagedByTriggers();
            actionCompletemenSuccessful = actionCompletemenSuccessful && EnsureCustomersAreManagedByTriggers();
            actionCompletemenSuccessful = actionCompletemenSuccessful && EnsureDestinationsAreManagedByTriggers();
            actionCompletemenSuccessful = actionCompletemenSuccessful && LoadModificationsSynchRules();
            actionCompletemenSuccessful = actionCompletemenSuccessful && LoadOrdersSynchRules();

            // Se c'è stato un errore ma il batch è stato avviato, faccio terminare correttamente il batch.
            if (!actionCompletemenSuccessful)
            {
                EndBatchIfStarted();
            }

            // Termino.
            return actionCompletemenSuccessful;
        }

        /// <summary>
        /// Inizializza le impostazioni di logging.
        /// </summary>
        /// <returns>Vero, se l'operazione ha avuto successo, falso altrimenti.</returns>
        private static bool InitializeLoggingSettings()
        {
            return true;
        }

        /// <summary>
        /// Legge le impostazioni per creazione della macchina.
        /// </summary>
        /// <param name="commandLineArguments">La lista dei parametri provenienti dalla linea di comando.</param>
        /// <returns>Vero se tutti gli argomenti sono stati interpretati correttamente.</returns>
        private static bool GetConfigurationFrom(string[] commandLineArguments)
        {
            // Verifico se si deve scaricare gli ordini.
            ShouldDownloadOrders = commandLineArguments.Any(arg => arg.Equals("/scarica_ordini=1", StringComparison.InvariantCultureIgnoreCase));

            // Verifico se sia richiesto il caricamento delle modifiche.
            ShouldUploadModifications = commandLineArguments.Any(arg => arg.Equals("/carica_dati_aggiornati=1", StringComparison.InvariantCultureIgnoreCase));

            // Se non è stato specificato nulla, sincronizzo entrambi.
            if (!ShouldDownloadOrders && !ShouldUploadModifications)
            {
                ShouldDownloadOrders = true;
                ShouldUploadModifications = true;
            }

            // Restituisco esito positivo.
            return true;
        }

        /// <summary>
        /// Esegue il caricamento se necessario dei dati ulteriori, delle varianti e delle categorie.
        /// </summary>
        private static void EnsureCommonDataIsUploaded()
        {
            try
            {
                UpdateBatchStatus("Accertamento dell'esistenza di Dati Ulteriori - Varianti - Categorie");
                logger.Info("INIZIO - Accertamento dell'esistenza di Dati Ulteriori - Varianti - Categorie");
                SincronizzatoreDatiCorrelati syncDatiCorrelati = new SincronizzatoreDatiCorrelati();
                syncDatiCorrelati.AccertaPresenzaDiTuttiDatiCorrelati();
                logger.Info("FINE Accertamento dell'esistenza di Dati Ulteriori - Varianti - Categorie");
            }
            catch (Exception exception)
            {
                logger.Error(exception);
                UpdateBatchStatus("ERRORE Accertamento dell'esistenza di Dati Ulteriori - Varianti - Categorie.");
            }
        }

        /// <summary>
        /// Aggiorna le modifiche nel web.
        /// </summary>
        private static void UploadModifications()
        {
            try
            {
                UpdateBatchStatus("Sincronizzazione delle modifiche da DUE a PrestaShop");

                // Inizializza il repository modifiche da sincronizzare.
                InizializzaRepositoryModificheDaSincronizzare();

                // Cerca le prossime modifiche da sincronizzare.
                int id = 0;

                // Rimuovo preventivamente gli aggiornamenti che non sono rilevanti, in modo da lasciare più velocemente libero l'update table.
                RepositoryModificheDaSincronizzare.CleanIrrilevantUpdates();

                AggiornamentoWeb aggWeb;

                // Per ogni aggiornamento fin quando ce ne sono e non ci sono errori che me lo impediscono.
                do
                {
                    // Recupero le modifiche da sincronizzare.
                    aggWeb = RepositoryModificheDaSincronizzare.GetInfoAggiornamenti();
                    id = aggWeb.Id;

                    // Se la modifica fa parte delle modifiche da skippare, segnalo l'aggiornamento come già processato.
                    if (RepositoryModificheDaSincronizzare.listaDaSkippare.Contains(aggWeb.Id))
                    {
                        try
                        {
                            UploaderDBDataDataContext dataContext = new UploaderDBDataDataContext(ConnectionString);
                            tabWeb_Aggiornamenti modificaDaSincronizzare = dataContext.tabWeb_Aggiornamenti.Where(t => t.id == aggWeb.Id).First();
                            modificaDaSincronizzare.Processato = true;
                            dataContext.SubmitChanges();

                            continue;
                        }
                        catch (Exception)
                        {
                            continue;
                        }
                    }

                    // Recupero l'id dell'aggiornamento.
                    id = aggWeb.Id;

                    if (id != 0)
                    {
                        string infoAggiornamento = aggWeb.GetInfoForLog();
                        InterpreteAggiornamento interpreteAggiornamento = new InterpreteAggiornamento(aggWeb, ConnectionString, Host, APIKey, LanguageId.Value, HomeCategoryId.Value);

                        try
                        {
                            logger.Info("INIZIO sincronizzazione " + infoAggiornamento);
                            StartSincronizzazioneModifica(id);
                            interpreteAggiornamento.EseguiAggiornamento();
                            EndSincronizzazioneModifica(id);
                            IncrementBatchCounter(false);
                        }
                        catch (SynchException sexc)
                        {
                            // Log informazione.
                            logger.Error("ERRORE sincronizzazione " + infoAggiornamento);
                            logger.Error(sexc);

                            // Segnalo il fatto che c'è stato un errore.
                            SalvaInfoErroreSincronizzazioneModifica(id, true, sexc.Message);
                            IncrementBatchCounter(true);
                        }
                        catch (Exception exception)
                        {
                            // Log informazione.
                            logger.Error("ERRORE sincronizzazione " + infoAggiornamento);
                            logger.Error(exception);

                            // Segnalo il fatto che c'è stato un errore.
                            SalvaInfoErroreSincronizzazioneModifica(id, true, exception.Message);
                            IncrementBatchCounter(true);
                        }
                        finally
                        {
                            logger.Info("FINE sincronizzazione " + infoAggiornamento);
                        }
                    }
                }
                while (id != 0);

                // Esegue una synch dei prodotti correlati.
                logger.Info("INIZIO sincronizzazione Prodotti Correlati");
                RepositoryProduct repositoryProduct = new RepositoryProduct(Program.ConnectionString, Program.Host, Program.APIKey, Program.HomeCategoryId.Value);
                List<Entities.AssociationKey> productSynchedDuringLastBatch = repositoryProduct.GetIdOfProductsSynchedDuringLastBatch();
                SincronizzatoreArticoliCorrelati syncronizzatoreProdottiCorrelati = new SincronizzatoreArticoliCorrelati(repositoryProduct);
                syncronizzatoreProdottiCorrelati.Sincronizza(productSynchedDuringLastBatch);
                logger.Info("FINE sincronizzazione Prodotti Correlati");
            }
            catch (Exception exception)
            {
                logger.Error(exception);
                UpdateBatchStatus("ERRORE: " + exception.Message);
            }
        }

        public static void ImageDeleted()
        {
            Thread.Sleep(PAUSE_DURATION_AFTER_IMAGE_DELETION);
        }

        public static void ImageUploaded()
        {
            Thread.Sleep(PAUSE_DURATION_AFTER_IMAGE_UPLOAD);
        }

        private static int syncOccurredFromLastPause = 0;

        private static int syncOccurredFromLastGarbageCollection = 0;

        private static readonly int PAUSE_DURATION_AFTER_IMAGE_DELETION = 200;

        private static readonly int PAUSE_DURATION_AFTER_IMAGE_UPLOAD = 400;

        private static readonly int SHORT_PAUSE_DURATION_IN_MILLISECONDS = 100;

        private static readonly int SYNC_COUNT_BEFORE_LONG_PAUSE = 200;

        private static readonly int LONG_PAUSE_DURATION_IN_MILLISECONDS = 30000;

        private static readonly int SYNC_COUNT_BEFORE_GARBAGE_COLLECTION = 700;

        public static void SyncOccured()
        {
            Thread.Sleep(SHORT_PAUSE_DURATION_IN_MILLISECONDS);

            if (++syncOccurredFromLastPause == SYNC_COUNT_BEFORE_LONG_PAUSE)
            {
                syncOccurredFromLastPause = 0;
                Thread.Sleep(LONG_PAUSE_DURATION_IN_MILLISECONDS);
            }

            if (++syncOccurredFromLastGarbageCollection == SYNC_COUNT_BEFORE_GARBAGE_COLLECTION)
            {
                syncOccurredFromLastGarbageCollection = 0;
                GC.Collect();
            }
        }

        private static void DownloadOrders()
        {
            UpdateBatchStatus("Sincronizzazione degli ordini da PrestaShop a DUE");

            try
            {
                // Inizio sincronizzazione.
                logger.Info("INIZIO sincronizzazione ordini");

                // Notifico l'inizio dell'import ordini nel database ( In caso di errore verrà mandata la notifica di fine con esito negativo ).
                OrderImportStarted();

                // Pianifico minore la data di inserimento del lavoro di sincronizzazione.
                DateTime? schedulingDateTime = GetLastCorrectlyEndedOrderImportStartDate();
                DateTime fromDateAssumingSchedulingDateIsNull = DateTime.Now.Subtract(new TimeSpan(60, 0, 0, 0));
                DateTime fromDate = schedulingDateTime.HasValue ? schedulingDateTime.Value : fromDateAssumingSchedulingDateIsNull;

                // Inserisco come secondo parametro il limite di 30 giorni in avanti in caso ci fossero documenti inseriti manualmente con data futura.
                DateTime toDate = DateTime.Now.Add(new TimeSpan(30, 0, 0, 0));

                // Flag per sovrascrittura documenti.
                string overwriteOrdersArg = ConfigurationManager.AppSettings["Ordini_SovrascriviOrdineSePresente"];
                bool overwriteOrders = false;
                if (overwriteOrdersArg != null)
                {
                    overwriteOrders = Convert.ToBoolean(overwriteOrdersArg);
                }

                // Flag per gestire o meno i panificatori.
                string panificatoriArg = ConfigurationManager.AppSettings["Licenza_ModuloPanificatori"];
                bool? panificatoriAbilitati;
                panificatoriAbilitati = null;
                if (panificatoriArg != null && panificatoriArg.ToLower() == "true")
                {
                    panificatoriAbilitati = true;
                }
                else
                {
                    panificatoriAbilitati = false;
                }

                // Crea un oggetto orders e utilizza il metodo ProcessOrders.
                RalleTo.Orders o = new RalleTo.Orders(Host, APIKey, string.Empty, ConnectionString, LanguageId.Value);

                // Processo gli ordini secondo i parametri di fatturazione.
                o.ProcessOrders(fromDate, toDate, MustBillToAThirdParty, ThirdPartyCustomerIdForBilling, ThirdPartyCustomerAddressIdForBilling, overwriteOrders, ConfigurationManager.AppSettings["Clienti_CreaUnClientePerDestinazione"], panificatoriAbilitati);

                // Notifico l'inizio dell'import ordini nel database in caso di successo.
                OrderImportEndedCorrectly();
            }
            catch (Exception exception)
            {
                // Notifico l'inizio dell'import ordini nel database in caso di fallimento.
                OrderImportEndedDueToError();

                // Log informazione.
                logger.Error("ERRORE sincronizzazione ordini");
                logger.Error(exception);
            }
            finally
            {
                // Fine sincronizzazione.
                logger.Info("FINE sincronizzazione ordini");
            }
        }

        #endregion

        #region PRIVATE STATIC METHODS

        /// <summary>
        /// Carica la connection string al database.
        /// </summary>
        /// <returns>Vero, se tutto è andato a buon fine, falso altrimenti.</returns>
        private static bool LoadDatabaseConnectionString()
        {
            ConnectionString = ConfigurationManager.ConnectionStrings["SqlServer"].ConnectionString;

            logger.Info("ConnectionString = " + GetConnectionStringForLog(ConnectionString));

            if (string.IsNullOrWhiteSpace(ConnectionString))
            {
                logger.Error("ConnectionString non è stata configurata.");

                System.Windows.Forms.MessageBox.Show("ConnectionString non è stata configurata");

                return false;
            }

            return true;
        }

        /// <summary>
        /// Restituisce la stringa di connessione con la password oscurata, da usare nei log.
        /// </summary>
        /// <param name="connectionString">La stringa di connessione.</param>
        /// <returns>La stringa di connessione senza password in chiaro.</returns>
        private static string GetConnectionStringForLog(string connectionString)
        {
            try
            {
                SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder(connectionString);
                if (!string.IsNullOrEmpty(builder.Password))
                {
                    builder.Password = "********";
                }
                return builder.ConnectionString;
            }
            catch (Exception)
            {
                return "********";
            }
        }

        /// <summary>
        /// Carica il valore relativo host.
        /// </summary>
        /// <returns>Vero, se tutto è andato a buon fine, falso altrimenti.</returns>
        private static bool LoadWebServiceHostAddress()
        {
            // Segnalo.
            UpdateBatchStatus("Recupero impostazione Host");

            Host = ConfigurationManager.AppSettings["host"];

            logger.Info("host = " + Host);

            if (string.IsNullOrWhiteSpace(Host))
            {
                string msg = "'host' non è stato configurato.";

                logger.Error(msg);

                UpdateBatchStatus(msg);

                System.Windows.Forms.MessageBox.Show(msg);

                return false;
            }

            return true;
        }

        /// <summary>
        /// Carica la chiave di sicurezza.
        /// </summary>
        /// <returns>Vero, se tutto è andato a buon fine, falso altrimenti.</returns>
        private static bool LoadWebServiceSecurityKey()
        {
            // Segnalo.
            UpdateBatchStatus("Recupero impostazione chiave di sicurezza");

            APIKey = ConfigurationManager.AppSettings["apiKey"];

            logger.Info("apiKey = " + (string.IsNullOrWhiteSpace(APIKey) ? string.Empty : "********"));

            if (string.IsNullOrWhiteSpace(APIKey))
            {
                string msg = "'apiKey' non è stato configurato.";

                logger.Error(msg);

                UpdateBatchStatus(msg);

                System.Windows.Forms.MessageBox.Show(msg);

                return false;
            }

            return true;
        }

        private static bool LoadDefaultLanguageId()
        {
            // Segnalo.
            UpdateBatchStatus("Recupero impostazione lingua predefinita");

            int defaultLanguageId = -1;

            if (!Int32.TryParse(ConfigurationManager.AppSettings["defaultLanguageId"], out defaultLanguageId))
            {
                string msg = "'defaultLanguageId' non è stato configurato correttamente.";

                logger.Error(msg);

                UpdateBatchStatus(msg);

                System.Windows.Forms.MessageBox.Show(msg);

                return false;
            }

            LanguageId = defaultLanguageId;

            logger.Info("defaultLanguageId = " + LanguageId);

            return true;
        }

        private static bool LoadHomeCategoryId()
        {
            // Segnalo.
            UpdateBatchStatus("Recupero impostazione categoria Home");

            int homeCategoryId = -1;

            if (!Int32.TryParse(ConfigurationManager.AppSettings["homeCategoryId"], out homeCategoryId))
            {
                string msg = "'homeCategoryId' non è stato configurato correttamente.";

                logger.Error(msg);

                UpdateBatchStatus(msg);

                System.Windows.Forms.MessageBox.Show(msg);

                return false;
            }

            HomeCategoryId = homeCategoryId;

            logger.Info("homeCategoryId = " + HomeCategoryId);

            return true;
        }

        /// <summary>
        /// Carica le impostazioni del sincronizzatore della modifica.
        /// </summary>
        /// <returns>Vero se l'operazione è terminata correttamente.</returns>
        private static bool LoadModificationsSynchRules()
        {
            // Segnalo.
            UpdateBatchStatus("Recupero impostazione di comportamento");

            ////
            //// Recupero le impostazioni dei flag di sincronizzazione.
            ////

            // Recupero se inviare la data di inserimento della categoria.
            bool categorie_InviaDataInserimento = true;
            if (!Boolean.TryParse(ConfigurationManager.AppSettings["Categorie_InviaDataInserimento"], out categorie_InviaDataInserimento))
            {
                string msg = "'Categorie_InviaDataInserimento' non è stato configurato correttamente.";

                logger.Warn(msg);
                categorie_InviaDataInserimento = true;
            }
            Categorie_InviaDataInserimento = categorie_InviaDataInserimento;

            // Recupero se inviare la data di aggiornamento della categoria.
            bool categorie_InviaDataAggiornamento = true;
            if (!Boolean.TryParse(ConfigurationManager.AppSettings["Categorie_InviaDataAggiornamento"], out categorie_InviaDataAggiornamento))
            {
                string msg = "'Categorie_InviaDataAggiornamento' non è stato configurato correttamente.";

                logger.Warn(msg);
                categorie_InviaDataAggiornamento = true;
            }
            Categorie_InviaDataAggiornamento = categorie_InviaDataAggiornamento;

            ////
            //// Recupero le impostazioni di log.
            ////

            bool log_SentXml = false;
            if (!Boolean.TryParse(ConfigurationManager.AppSettings["logSentXml"], out log_SentXml))
            {
                string msg = "'logSentXml' non è stato configurato correttamente.";

                logger.Warn(msg);
            }
            Log_SentXml = log_SentXml;

            bool log_ResponseContent = false;
            if (!Boolean.TryParse(ConfigurationManager.AppSettings["logResponseContent"], out log_ResponseContent))
            {
                string msg = "'logResponseContent' non è stato configurato correttamente.";

                logger.Warn(msg);
            }
            Log_ResponseContent = log_ResponseContent;

            ////
            //// Recupero le impostazioni di sincronizzazione articoli.
            ////

            // Flag per prodotti e immagini.
            bool eseguiSempreUploadImmaginiSeProdottoModificato = ReadBooleanSettingFromDb("eCommerce_Prodotti_EseguiSempreUploadImmagini", false);
            AlwaysUploadImagesIfProductHaveBeenModified = eseguiSempreUploadImmaginiSeProdottoModificato;

            return true;
        }

        /// <summary>
        /// Carica le lingue installate in prestashop.
        /// </summary>
        /// <returns>Vero, se tutto è andato a buon fine, falso altrimenti.</returns>
        private static bool LoadPrestaShopInstalledLanguages()
        {
            // Segnalo.
            UpdateBatchStatus("Recupero delle lingue installate in PrestaShop");

            try
            {
                // Recupero le lingue installate.
                Languages = new Dictionary<string, long>(StringComparer.InvariantCultureIgnoreCase);
                LanguageFactory lf = new LanguageFactory(Host, APIKey, string.Empty);
                List<language> availableLanguages = lf.GetAll();

                availableLanguages.ForEach(
                    il =>
                        {
                            Languages.Add(il.language_code, il.id.Value);
                        }
                );

                // Termino.
                return true;
            }
            catch (Exception exception)
            {
                // Inserisco informazione su Logger e restituisco errore.
                logger.Error("SI È VERIFICATO UN ERRORE DURANTE IL RECUPERO DELLE LINGUE INSTALLATE IN PRESTASHOP");
                logger.Error(exception);
                System.Windows.Forms.MessageBox.Show("Si è verificato un errore durante il recupero delle lingue installate in PrestaShop.");

                return false;
            }
        }

        /// <summary>
        /// Verifica se è installata la lingua predefinita.
        /// </summary>
        /// <returns>Vero, se la lingua è installata, falso altrimenti.</returns>
        private static bool CheckIfItalianLanguageIsInstalledInPrestaShop()
        {
            // Segnalo.
            UpdateBatchStatus("Verifica della presenza della lingua predefinita ( Italiano )");

            if (!Languages.ContainsKey("it-IT") && !Languages.ContainsKey("it"))
            {
                UpdateBatchStatus(string.Format("In PrestaShop non è installata la lingua italiana - Il codice IETF deve essere 'it' oppure 'it-IT'"));
                return false;
            }

            if (!Languages.ContainsKey("it-IT") && Languages.ContainsKey("it"))
            {
                long itIdValue = Languages["it"];
                Languages.Remove("it");
                Languages.Add("it-IT", itIdValue);
            }

            return true;
        }

        /// <summary>
        /// Verifica se i clienti siano amministrati tramite trigger, e se no procede ad abilitarli.
        /// </summary>
        /// <returns>Vero, se tutto è andato a buon fine, falso altrimenti.</returns>
        private static bool EnsureCustomersAreManagedByTriggers()
        {
            // Salvo in una variabile dei valori utili per un ovvio risparmio di codice ed energia mentale.
            bool itExists = DoesTriggerExist("dbo", "Hook_WEB_Customers");

            // Se il trigger già esiste esco, altrimenti procedo ad attivarlo subito.
            if (itExists)
            {
                // Esco.
                return true;
            }
            else
            {
                return EnableCustomersManagementByTrigger();
            }
        }

        /// <summary>
        /// Verifica se le giacenze siano amministrate tramite trigger, e se no procede ad abilitarle.
        /// </summary>
        /// <returns>Vero, se tutto è andato a buon fine, falso altrimenti.</returns>
        private static bool EnsureStocksAreManagedByTriggers()
        {
            // Segnalo.
            UpdateBatchStatus("Verifica della modalità di calcolo della giacenza");

            // Salvo in una variabile dei valori utili per un ovvio risparmio di codice ed energia mentale.
            bool isStockManagedByTriggers = ReadBooleanSettingFromDb("GiacenzaByTrigger", false);

            // Se non gestita via trigger per la modalità complessiva è inutile continuare a verificare la modalità di upload.
            if (!isStockManagedByTriggers)
            {
                return EnableStockManagementByTrigger();
            }
            else
            {
                // Salvo in una variabile dei valori utili per un ovvio risparmio di codice ed energia mentale.
                bool isUploadStockManagedByTriggers = ReadBooleanSettingFromDb("WEB_GiacenzaByTrigger", false);
                bool doesUploadStockTriggerExists = DoesTriggerExist("dbo", "Hook_WEB_CatalogStorageStock");

                // Se la procedura già esiste ed è abilitata esco, altrimenti procedo ad attivarla subito.
                if (isUploadStockManagedByTriggers && doesUploadStockTriggerExists)
                {
                    return true;
                }
                else
                {
                    return EnableUploadStockManagementByTrigger();
                }
            }
        }

        /// <summary>
        /// Verifica se le destinazioni siano amministrate tramite trigger, e se no procede ad abilitarle.
        /// </summary>
        /// <returns>Vero, se tutto è andato a buon fine, falso altrimenti.</returns>
        private static bool EnsureDestinationsAreManagedByTriggers()
        {
            // Salvo in una variabile dei valori utili per un ovvio risparmio di codice ed energia mentale.
            bool itExists = DoesTriggerExist("dbo", "Hook_WEB_Destinations");

            // Se il trigger già esiste esco, altrimenti procedo ad attivarlo subito.
            if (itExists)
            {
                // Esco.
                return true;
            }
            else
            {
                return EnableDestinationsManagementByTrigger();
            }
        }

        /// <summary>
        /// Carica le impostazioni della sincronizzazione degli ordini.
        /// </summary>
        /// <returns>Vero, se tutto è andato a buon fine, falso altrimenti.</returns>
        private static bool LoadOrdersSynchRules()
        {
            // Segnalo.
            UpdateBatchStatus("Recupero impostazioni importazione ordini");

            ////
            //// Impostazioni di fatturazione.
            ////

            // Leggo se sia necessario fatturare a terzi.
            bool mustBillToAThirdParty = ReadBooleanSettingFromDb("eCommerce_Ordini_FatturaATerzi", false);
            MustBillToAThirdParty = mustBillToAThirdParty;
            if (mustBillToAThirdParty)
            {
                // Leggo l'id del cliente dove fatturare.
                int thirdPartyCustomerId = ReadIntegerSettingFromDb("eCommerce_Ordini_IdClientePerFatturaATerzi", -1);

                // Verifico se indicato.
                if (thirdPartyCustomerId < 0)
                {
                    // Segnalo.
                    UpdateBatchStatus(string.Format("Gli ordini devono essere fatturati a terzi, ma non è stato specificato il cliente terzo."));

                    return false;
                }

                // Leggo l'id dell'indirizzo di fatturazione.
                int thirdPartyCustomerBillingAddressId = ReadIntegerSettingFromDb("eCommerce_Ordini_IdIndirizzoFatturazionePerFatturaATerzi", -1);

                // Verifico se indicato.
                if (thirdPartyCustomerBillingAddressId < 0)
                {
                    // Segnalo.
                    UpdateBatchStatus(string.Format("Gli ordini devono essere fatturati a terzi, ma non è stato specificato l'indirizzo."));

                    return false;
                }

                // Salvo in forma globale.
                ThirdPartyCustomerIdForBilling = thirdPartyCustomerId;
                ThirdPartyCustomerAddressIdForBilling = thirdPartyCustomerBillingAddressId;
            }

            return true;
        }

        /// <summary>
        /// Avvia un nuovo batch di aggiornamento e ne salva il relativo id.
        /// </summary>
        /// <returns>Vero se il batch è stato iniziato, falso altrimenti.</returns>
        private static bool StartNewBatch()
        {
            try
            {
                #region COMMAND TEXT

                string commandText = string.Empty;

                commandText = @"INSERT INTO tabWeb_BatchAggiornamenti (inizio, fine, numeroAggiornamentiProcessati, numeroErrori, stato) VALUES (GETDATE(), NULL, 0, 0, 'Verifiche preliminari'); SELECT CAST(SCOPE_IDENTITY() AS INT) AS batchId;";
                #endregion

                #region STORE QUERY IN DATABASE

                using (System.Data.SqlClient.SqlConnection connection = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    connection.Open();

                    using (System.Data.SqlClient.SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandText = commandText;
                        command.CommandType = System.Data.CommandType.Text;

                        using (System.Data.SqlClient.SqlDataReader dataReader = command.ExecuteReader())
                        {
                            if (dataReader.Read() && !DBNull.Value.Equals(dataReader["batchId"]))
                            {
                                BatchId = Convert.ToInt32(dataReader["batchId"]);

                                // Inizio lavoro.
                                return true;
                            }
                        }
                    }
                }

                #endregion
            }
            catch (Exception e)
            {
                logger.Error(e);
            }

            return false;
        }

        /// <summary>
        /// Incrementa il contatore di aggiornamenti del batch corrente ( e opzionalmente anche quello degli errori ).
        /// </summary>
        /// <param name="incrementErrorCounter">Vero se il contatore degli errori debba essere incrementato</param>
        private static void IncrementBatchCounter(bool incrementErrorCounter)
        {
            if (!BatchId.HasValue)
            {
                return;
            }

            try
            {
                #region COMMAND TEXT

                string commandText = string.Empty;

                commandText = @"UPDATE tabWeb_BatchAggiornamenti SET numeroAggiornamentiProcessati = numeroAggiornamentiProcessati + 1";

                if (incrementErrorCounter)
                {
                    commandText += @"     ,numeroErrori = numeroErrori + 1";
                }

                commandText += @" WHERE id = @id";
                #endregion

                #region STORE QUERY IN DATABASE

                using (System.Data.SqlClient.SqlConnection connection = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    connection.Open();

                    using (System.Data.SqlClient.SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandText = commandText;
                        command.Parameters.AddWithValue("@id", BatchId);

                        command.ExecuteNonQuery();
                    }
                }

                #endregion
            }
            catch (Exception e)
            {
                logger.Error(e);
            }
        }

        /// <summary>
        /// Aggiorna lo stato del batch.
        /// </summary>
        /// <param name="status">Il messaggio di stato da utilizzare come aggiornamento.</param>
        private static void UpdateBatchStatus(string status)
        {
            if (!BatchId.HasValue)
            {
                return;
            }

            try
            {
                #region COMMAND TEXT

                string commandText = string.Empty;

                commandText = @"UPDATE tabWeb_BatchAggiornamenti SET stato = @stato WHERE id = @id";
                #endregion

                #region STORE QUERY IN DATABASE

                using (System.Data.SqlClient.SqlConnection connection = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    connection.Open();

                    using (System.Data.SqlClient.SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandText = commandText;
                        command.CommandType = System.Data.CommandType.Text;
                        command.Parameters.AddWithValue("@stato", status);
                        command.Parameters.AddWithValue("@id", BatchId);

                        command.ExecuteNonQuery();
                    }
                }

                #endregion
            }
            catch (Exception e)
            {
                logger.Error(e);
            }
        }

        private static void EndBatchIfStarted()
        {
            if (!BatchId.HasValue)
            {
                return;
            }

            EndBatch();
        }

        /// <summary>
        /// Chiude il batch di aggiornamento avviato.
        /// </summary>
        private static void EndBatch()
        {
            if (!BatchId.HasValue)
            {
                throw new ApplicationException("Nessun batch è stato iniziato.");
            }

            try
            {
                #region COMMAND TEXT

                string commandText = string.Empty;

                commandText = @"UPDATE tabWeb_BatchAggiornamenti SET fine = GETDATE() WHERE id = @id";
                #endregion

                #region STORE QUERY IN DATABASE

                using (System.Data.SqlClient.SqlConnection connection = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    connection.Open();

                    using (System.Data.SqlClient.SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandText = commandText;
                        command.CommandType = System.Data.CommandType.Text;
                        command.Parameters.AddWithValue("@id", BatchId);

                        command.ExecuteNonQuery();
                    }
                }

                #endregion
            }
            catch (Exception e)
            {
                logger.Error(e);
            }
        }

        /// <summary>
        /// Notifica l'inizio dell'import degli ordini da prestashop.
        /// </summary>
        private static void OrderImportStarted()
        {
            if (!BatchId.HasValue)
            {
                return;
            }

            try
            {
                #region COMMAND TEXT

                string commandText = string.Empty;

                commandText = @"UPDATE tabWeb_BatchAggiornamenti SET inizioImportOrdini = GETDATE() WHERE id = @id";
                #endregion

                #region STORE QUERY IN DATABASE

                using (System.Data.SqlClient.SqlConnection connection = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    connection.Open();

                    using (System.Data.SqlClient.SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandText = commandText;
                        command.CommandType = System.Data.CommandType.Text;
                        command.Parameters.AddWithValue("@id", BatchId);

                        command.ExecuteNonQuery();
                    }
                }

                #endregion
            }
            catch (Exception e)
            {
                logger.Error(e);
            }
        }

        /// <summary>
        /// Notifica la fine corretta dell'import degli ordini da prestashop.
        /// </summary>
        private static void OrderImportEndedCorrectly()
        {
            if (!BatchId.HasValue)
            {
                return;
            }

            try
            {
                #region COMMAND TEXT

                string commandText = string.Empty;

                commandText = @"UPDATE tabWeb_BatchAggiornamenti SET fineImportOrdini = GETDATE()" +
                               @"    ,importOrdiniCompletatoCorrettamente = 1" +
                               @" WHERE id = @id";
                #endregion

                #region STORE QUERY IN DATABASE

                using (System.Data.SqlClient.SqlConnection connection = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    connection.Open();

                    using (System.Data.SqlClient.SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandText = commandText;
                        command.CommandType = System.Data.CommandType.Text;
                        command.Parameters.AddWithValue("@id", BatchId);

                        command.ExecuteNonQuery();
                    }
                }

                #endregion
            }
            catch (Exception e)
            {
                logger.Error(e);
            }
        }

        /// <summary>
        /// Notifica la fine dell'import degli ordini da prestashop dovuta ad errori.
        /// </summary>
        private static void OrderImportEndedDueToError()
        {
            if (!BatchId.HasValue)
            {
                return;
            }

            try
            {
                #region COMMAND TEXT

                string commandText = string.Empty;

                commandText = @"UPDATE tabWeb_BatchAggiornamenti SET fineImportOrdini = GETDATE()" +
                               @"    ,importOrdiniCompletatoCorrettamente = 0" +
                               @" WHERE id = @id";
                #endregion

                #region STORE QUERY IN DATABASE

                using (System.Data.SqlClient.SqlConnection connection = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    connection.Open();

                    using (System.Data.SqlClient.SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandText = commandText;
                        command.CommandType = System.Data.CommandType.Text;
                        command.Parameters.AddWithValue("@id", BatchId);

                        command.ExecuteNonQuery();
                    }
                }

                #endregion
            }
            catch (Exception e)
            {
                logger.Error(e);
            }
        }

        /// <summary>
        /// Recupera l'ultima data di inizio dei task di import degli ordini correttamente completati.
        /// </summary>
        /// <returns>La data di inizio degli import ordini correttamente completati se ci sono, altrimenti nessun valore.</returns>
        private static DateTime? GetLastCorrectlyEndedOrderImportStartDate()
        {
            DateTime? lastCorrectlyEndedOrderImportStartDate;
            lastCorrectlyEndedOrderImportStartDate = null;

            try
            {
                #region COMMAND TEXT

                string commandText = string.Empty;

                commandText = @"SELECT MAX(inizioImportOrdini) FROM tabWeb_BatchAggiornamenti WHERE inizioImportOrdini IS NOT NULL" +
                              @"   AND fineImportOrdini IS NOT NULL" +
                              @"   AND importOrdiniCompletatoCorrettamente = 1";
                #endregion

                #region STORE QUERY IN DATABASE

                using (System.Data.SqlClient.SqlConnection connection = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    connection.Open();

                    using (System.Data.SqlClient.SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandText = commandText;
                        command.CommandType = System.Data.CommandType.Text;

                        lastCorrectlyEndedOrderImportStartDate = (DateTime?)command.ExecuteScalar();
                    }
                }

                #endregion
            }
            catch (Exception e)
            {
                logger.Error(e);
            }

            return lastCorrectlyEndedOrderImportStartDate;
        }

        /// <summary>
        /// Notifica l'inizio del processo di sincronizzazione.
        /// </summary>
        /// <param name="id">L'id della modifica.</param>
        private static void StartSincronizzazioneModifica(int id)
        {
            if (!BatchId.HasValue)
            {
                return;
            }

            try
            {
                #region COMMAND TEXT

                string commandText = string.Empty;

                commandText = @"UPDATE tabWeb_Aggiornamenti SET idBatchAggiornamenti = @batchId" +
                              @"    ,DataInizioElaborazione = GETDATE()" +
                              @" WHERE id = @id";
                #endregion

                #region STORE QUERY IN DATABASE

                using (System.Data.SqlClient.SqlConnection connection = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    connection.Open();

                    using (System.Data.SqlClient.SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandText = commandText;
                        command.CommandType = System.Data.CommandType.Text;
                        command.Parameters.AddWithValue("@batchId", BatchId.Value);
                        command.Parameters.AddWithValue("@id", id);

                        command.ExecuteNonQuery();
                    }
                }

                #endregion
            }
            catch (Exception e)
            {
                logger.Error("Si è verificato un errore durante il salvataggio delle informazione di avvio sincronizzazione della modifica (id modifica = " + id + ", batch id = '" + BatchId.Value + "')");
                logger.Error(e);
            }
        }

        /// <summary>
        /// Notifica la fine del processo di sincronizzazione.
        /// </summary>
        /// <param name="id">L'id della modifica.</param>
        private static void EndSincronizzazioneModifica(int id)
        {
            try
            {
                #region COMMAND TEXT

                string commandText = string.Empty;

                commandText = @"UPDATE tabWeb_Aggiornamenti SET Processato = 1" +
                              @"    ,DataFineElaborazione = GETDATE()" +
                              @" WHERE id = @id";
                #endregion

                #region STORE QUERY IN DATABASE

                using (System.Data.SqlClient.SqlConnection connection = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    connection.Open();

                    using (System.Data.SqlClient.SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandText = commandText;
                        command.CommandType = System.Data.CommandType.Text;
                        command.Parameters.AddWithValue("@id", id);

                        command.ExecuteNonQuery();
                    }
                }

                #endregion
            }
            catch (Exception e)
            {
                logger.Error("Si è verificato un errore durante il salvataggio delle informazioni di fine sincronizzazione della modifica (id = '" + id + "')");
                logger.Error(e);
            }
        }

        /// <summary>
        /// Salva le informazioni sull'errore della modifica passata.
        /// </summary>
        /// <param name="idModifica">L'id della modifica in errore.</param>
        /// <param name="errore">Vero se c'è stato un errore, falso altrimenti.</param>
        /// <param name="descrizioneErrore">La descrizione dell'errore.</param>
        private static void SalvaInfoErroreSincronizzazioneModifica(int idModifica, bool errore, string descrizioneErrore)
        {
            try
            {
                #region COMMAND TEXT

                string commandText = string.Empty;

                commandText = @"UPDATE tabWeb_Aggiornamenti SET Processato = 1" +
                              @"    ,errore = @errore" +
                              @"    ,descrizioneErrore = @descrizioneErrore" +
                              @" WHERE id = @id";
                #endregion

                #region STORE QUERY IN DATABASE

                using (System.Data.SqlClient.SqlConnection connection = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    connection.Open();

                    using (System.Data.SqlClient.SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandText = commandText;
                        command.CommandType = System.Data.CommandType.Text;
                        command.Parameters.AddWithValue("@errore", errore);
                        command.Parameters.AddWithValue("@descrizioneErrore", descrizioneErrore);
                        command.Parameters.AddWithValue("@id", idModifica);

                        command.ExecuteNonQuery();
                    }
                }

                #endregion
            }
            catch (Exception e)
            {
                logger.Error("Si è verificato un errore durante il salvataggio della segnalazione di errore (errore = '" + errore + "', descrizioneErrore = '" + descrizioneErrore + "') per la modifica (id = '" + idModifica + "')");
                logger.Error(e);
            }
        }

        /// <summary>
        /// Verifica la presenza una connessione al database.
        /// </summary>
        /// <returns>Vero, se tutto è andato a buon fine, falso altrimenti.</returns>
        private static bool CheckDatabaseConnection()
        {
            try
            {
                using (System.Data.SqlClient.SqlConnection connection = new System.Data.SqlClient.SqlConnection(ConnectionString))
                {
                    connection.Open();

                    return true;
                }
            }
            catch (Exception exception)
            {
                // Inserisco informazione su Logger e restituisco errore.
                logger.Error("SI È VERIFICATO UN ERRORE DURANTE IL TENTATIVO DI CONNESSIONE AL DATABASE");
                logger.Error(exception);
                System.Windows.Forms.MessageBox.Show("Si è verificato un errore durante il tentativo di connessione al database.");

                return false;
            }
        }

        /// <summary>
        /// Verifica la presenza di una connessione ad internet.
        /// </summary>
        /// <returns>Vero se c'è connessione, falso altrimenti.</returns>
        private static bool CheckInternetConnection()
        {
            // Segnalo.
            UpdateBatchStatus("Controllo connessione ad internet");

            try
            {
                using (WebClient client = new WebClient())
                using (client.OpenRead(ConfigurationManager.AppSettings["internetCheckUrl"] ?? "http://www.google.com"))
                {
                    return true;
                }
            }
            catch (Exception e)
            {
                // Metto tutto a log.
                logger.Error("NESSUNA CONNESSIONE AD INTERNET DISPONIBILE");
                logger.Error(e);

                // Segnalo.
                UpdateBatchStatus(string.Format("Nessuna connessione ad internet disponibile."));

                return false;
            }
        }

        /// <summary>
        /// Verifica la presenza di un servizio web connesso.
        /// </summary>
        /// <returns>Vero se il servizio è stato trovato, falso altrimenti.</returns>
        private static bool CheckWebServiceAvailability()
        {
            // Segnalo.
            UpdateBatchStatus("Controllo disponibilità web service");

            try
            {
                RestClient client = new RestClient(Host);
                RestRequest request = new RestRequest(Method.HEAD);
                IRestResponse response = client.Execute(request);

                bool wsFound = response.StatusCode == HttpStatusCode.OK || response.StatusCode == HttpStatusCode.Unauthorized;

                if (!wsFound)
                {
                    UpdateBatchStatus(string.Format("Il web service non è disponibile (Stato: '{0}')", response.StatusDescription));
                }

                // Termino.
                return wsFound;
            }
            catch (Exception exception)
            {
                // Inserisco informazione su Logger e restituisco errore.
                logger.Error("SI È VERIFICATO UN ERRORE DURANTE IL TENTATIVO DI CONNESSIONE AL WEB SERVICE");
                logger.Error(exception);

                // Segnalo.
                UpdateBatchStatus(string.Format("Errore durante la verifica di disponibilità del web service (Errore: '{0}')", exception.Message));

                System.Windows.Forms.MessageBox.Show("Si è verificato un errore durante il tentativo di connessione al web service.");

                return false;
            }
        }

        /// <summary>
        /// Verifica la validità della chiave di autenticazione al web service.
        /// </summary>
        /// <returns>Vero se la chiave è valida, falso altrimenti.</returns>
        private static bool CheckWebServiceSecurityKeyValidity()
        {
            // Segnalo.
            UpdateBatchStatus("Controllo validità chiave di accesso al web service");

            try
            {
                RestClient client = new RestClient(Host);
                client.Authenticator = new RestSharp.Authenticators.HttpBasicAuthenticator(APIKey, string.Empty);
                RestRequest request = new RestRequest(Method.HEAD);
                IRestResponse response = client.Execute(request);

                bool keyIsValid = response.StatusCode == HttpStatusCode.OK;

                if (!keyIsValid)
                {
                    UpdateBatchStatus(string.Format("La chiave di autenticazione non è valida (Stato: '{0}')", response.StatusDescription));
                }

                // Termino.
                return keyIsValid;
            }
            catch (Exception exception)
            {
                // Inserisco informazione su Logger e restituisco errore.
                logger.Error("SI È VERIFICATO UN ERRORE DURANTE IL TENTATIVO DI VALIDAZIONE DELLA CHIAVE DI AUTENTICAZIONE");
                logger.Error(exception);

                // Segnalo.
                UpdateBatchStatus(string.Format("Errore durante la verifica della chiave di autenticazione (Errore: '{0}')", exception.Message));

                System.Windows.Forms.MessageBox.Show("Si è verificato un errore durante il tentativo di validazione della chiave di autenticazione.");

                return false;
            }
        }

        /// <summary>
        /// Reinizializza il repository delle modifiche da sincronizzare.
        /// </summary>
        private static void InizializzaRepositoryModificheDaSincronizzare()
        {
            RepositoryModificheDaSincronizzare = new RepositoryAggiornamentoWeb(ConnectionString);
        }

        /// <summary>
        /// Legge un valore booleano di una impostazione dal database.
        /// </summary>
        /// <param name="settingName">Il nome della impostazione da verificare.</param>
        /// <param name="defaultValue">Il valore predefinito da utilizzare se non disponibile.</param>
        /// <returns>Il valore semantico del setting, o il valore predefinito se non disponibile.</returns>
        private static bool ReadBooleanSettingFromDb(string settingName, bool defaultValue)
        {
            // Valore di ritorno.
            bool value = defaultValue;

            // Valore da leggere dal database.
            string settingValueRetrievedFromDatabase = null;

            // Creo la connessione.
            using (SqlConnection connection = new SqlConnection(ConnectionString))
            {
                // Apro la connessione.
                connection.Open();

                // Creo il comando.
                using (SqlCommand command = connection.CreateCommand())
                {
                    command.CommandType = CommandType.StoredProcedure;
                    command.CommandText = "[due_utils].[GetImpostazione]";
                    command.Parameters.AddWithValue("@Descrizione", settingName);

                    using (SqlDataReader dr = command.ExecuteReader())
                    {
                        if (dr.Read())
                        {
                            settingValueRetrievedFromDatabase = dr["Valore"] as string;
                        }
                    }
                }
            }

            // Se non è nullo, lo tratto.
            if (!string.IsNullOrWhiteSpace(settingValueRetrievedFromDatabase))
            {
                // Equivalenze vero.
                if ("1".Equals(settingValueRetrievedFromDatabase, StringComparison.InvariantCultureIgnoreCase)
                   || "Vero".Equals(settingValueRetrievedFromDatabase, StringComparison.InvariantCultureIgnoreCase)
                   || "True".Equals(settingValueRetrievedFromDatabase, StringComparison.InvariantCultureIgnoreCase))
                {
                    value = true;
                }
                else if ("0".Equals(settingValueRetrievedFromDatabase, StringComparison.InvariantCultureIgnoreCase)
                       || "Falso".Equals(settingValueRetrievedFromDatabase, StringComparison.InvariantCultureIgnoreCase)
                       || "False".Equals(settingValueRetrievedFromDatabase, StringComparison.InvariantCultureIgnoreCase))
                {
                    value = false;
                }
            }

            // Restituisco il valore.
            return value;
        }

        /// <summary>
        /// Legge un valore intero di una impostazione dal database.
        /// </summary>
        /// <param name="settingName">Il nome della impostazione da verificare.</param>
        /// <param name="defaultValue">Il valore predefinito da utilizzare se non disponibile.</param>
        /// <returns>Il valore semantico del setting, o il valore predefinito se non disponibile.</returns>
        private static int ReadIntegerSettingFromDb(string settingName, int defaultValue)
        {
            // Valore di ritorno.
            int value = defaultValue;

            // Valore da leggere dal database.
            string settingValueRetrievedFromDatabase = null;

            // Creo la connessione.
            using (SqlConnection connection = new SqlConnection(ConnectionString))
            {
                // Apro la connessione.
                connection.Open();

                // Creo il comando.
                using (SqlCommand command = connection.CreateCommand())
                {
                    command.CommandType = CommandType.StoredProcedure;
                    command.CommandText = "[due_utils].[GetImpostazione]";
                    command.Parameters.AddWithValue("@Descrizione", settingName);

                    using (SqlDataReader dr = command.ExecuteReader())
                    {
                        if (dr.Read())
                        {
                            settingValueRetrievedFromDatabase = dr["Valore"] as string;
                        }
                    }
                }
            }

            // Se non è nullo, lo tratto.
            if (!string.IsNullOrWhiteSpace(settingValueRetrievedFromDatabase))
            {
                int integerValue = 0;

                if (int.TryParse(settingValueRetrievedFromDatabase, out integerValue))
                {
                    value = integerValue;
                }
            }

            // Restituisco il valore.
            return value;
        }

        /// <summary>
        /// Attiva il calcolo della giacenza tramite trigger.
        /// </summary>
        private static bool EnableStockManagementByTrigger()
        {
            // Segnalo.
            UpdateBatchStatus("Attivazione del calcolo della giacenza tramite trigger");

            // Risultato di ritorno.
            bool actionSuccesful = false;

            try
            {
                // Creo la connessione.
                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    // Apro la connessione.
                    connection.Open();

                    // Creo il comando.
                    using (SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandType = CommandType.StoredProcedure;
                        command.CommandText = "due_prd.HookCatalogStorageStockMonitoring";
                        command.CommandTimeout = 3600;
                        command.ExecuteNonQuery();
                    }
                }

                // Termino correttamente.
                actionSuccesful = true;
            }
            catch (Exception exception)
            {
                // Inserisco informazione su Logger e restituisco errore.
                logger.Error("SI È VERIFICATO UN ERRORE DURANTE L'ATTIVAZIONE DEL CALCOLO DELLA GIACENZA TRAMITE TRIGGER");
                logger.Error(exception);

                // Segnalo.
                UpdateBatchStatus("Si è verificato un errore durante l'attivazione del calcolo della giacenza tramite trigger");
            }

            // Restituisco il risultato di ritorno.
            return actionSuccesful;
        }

        /// <summary>
        /// Attiva l'inserimento della richiesta di aggiornamento della giacenza quando è modificata fisicamente nel database.
        /// </summary>
        private static bool EnableUploadStockManagementByTrigger()
        {
            // Segnalo.
            UpdateBatchStatus("Attivazione dell'inserimento della richiesta di upload della giacenza tramite trigger");

            // Risultato di ritorno.
            bool actionSuccesful = false;

            try
            {
                // Creo la connessione.
                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    // Apro la connessione.
                    connection.Open();

                    // Creo il comando.
                    using (SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandType = CommandType.StoredProcedure;
                        command.CommandText = "dbo.Create_Hook_WEB_CatalogStorageStock";
                        command.CommandTimeout = 3600;
                        command.ExecuteNonQuery();
                    }
                }

                // Termino correttamente.
                actionSuccesful = true;
            }
            catch (Exception exception)
            {
                // Inserisco informazione su Logger e restituisco errore.
                logger.Error("SI È VERIFICATO UN ERRORE DURANTE L'ATTIVAZIONE DELLA RICHIESTA DI UPLOAD DELLA GIACENZA TRAMITE TRIGGER");
                logger.Error(exception);

                // Segnalo.
                UpdateBatchStatus("Si è verificato un errore durante l'attivazione della richiesta di upload della giacenza tramite trigger");
            }

            // Restituisco il risultato di ritorno.
            return actionSuccesful;
        }

        /// <summary>
        /// Attiva l'inserimento della richiesta di aggiornamento del cliente quando è modificato fisicamente nel database.
        /// </summary>
        private static bool EnableCustomersManagementByTrigger()
        {
            // Segnalo.
            UpdateBatchStatus("Attivazione dell'inserimento della richiesta di upload del CLIENTE tramite trigger");

            // Risultato di ritorno.
            bool actionSuccesful = false;

            try
            {
                // Creo la connessione.
                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    // Apro la connessione.
                    connection.Open();

                    // Creo il comando.
                    using (SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandType = CommandType.StoredProcedure;
                        command.CommandText = "dbo.Create_Hook_WEB_Customers";
                        command.CommandTimeout = 3600;
                        command.ExecuteNonQuery();
                    }
                }

                // Termino correttamente.
                actionSuccesful = true;
            }
            catch (Exception exception)
            {
                // Inserisco informazione su Logger e restituisco errore.
                logger.Error("SI È VERIFICATO UN ERRORE DURANTE L'ATTIVAZIONE DELLA RICHIESTA DI UPLOAD DEL CLIENTE TRAMITE TRIGGER");
                logger.Error(exception);

                // Segnalo.
                UpdateBatchStatus("Si è verificato un errore durante l'attivazione della richiesta di upload del CLIENTE tramite trigger");
            }

            // Restituisco il risultato di ritorno.
            return actionSuccesful;
        }

        /// <summary>
        /// Attiva l'inserimento della richiesta di aggiornamento della destinazione quando è modificata fisicamente nel database.
        /// </summary>
        private static bool EnableDestinationsManagementByTrigger()
        {
            // Segnalo.
            UpdateBatchStatus("Attivazione dell'inserimento della richiesta di upload della DESTINAZIONE tramite trigger");

            // Risultato di ritorno.
            bool actionSuccesful = false;

            try
            {
                // Creo la connessione.
                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    // Apro la connessione.
                    connection.Open();

                    // Creo il comando.
                    using (SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandType = CommandType.StoredProcedure;
                        command.CommandText = "dbo.Create_Hook_WEB_Destinations";
                        command.CommandTimeout = 3600;
                        command.ExecuteNonQuery();
                    }
                }

                // Termino correttamente.
                actionSuccesful = true;
            }
            catch (Exception exception)
            {
                // Inserisco informazione su Logger e restituisco errore.
                logger.Error("SI È VERIFICATO UN ERRORE DURANTE L'ATTIVAZIONE DELLA RICHIESTA DI UPLOAD DELLA DESTINAZIONE TRAMITE TRIGGER");
                logger.Error(exception);

                // Segnalo.
                UpdateBatchStatus("Si è verificato un errore durante l'attivazione della richiesta di upload della DESTINAZIONE tramite trigger");
            }

            // Restituisco il risultato di ritorno.
            return actionSuccesful;
        }

        /// <summary>
        /// Esegue la verifica di esistenza di un trigger.
        /// </summary>
        /// <param name="triggerSchema">Lo schema di appartenenza del trigger.</param>
        /// <param name="triggerName">Il nome del trigger.</param>
        /// <returns>Vero se il trigger esiste, falso altrimenti.</returns>
        private static bool DoesTriggerExist(string triggerSchema, string triggerName)
        {
            // Risultato di ritorno.
            bool triggerExists = false;

            try
            {
                // Creo la connessione.
                using (SqlConnection connection = new SqlConnection(ConnectionString))
                {
                    // Apro la connessione.
                    connection.Open();

                    // Creo il comando.
                    using (SqlCommand command = connection.CreateCommand())
                    {
                        command.CommandType = CommandType.Text;

                        command.CommandText = "SELECT ISNULL(OBJECTPROPERTY(OBJECT_ID(@triggerFullName), 'IsTrigger'), 0)";
                        command.Parameters.AddWithValue("@triggerFullName", "[" + triggerSchema + "].[" + triggerName + "]");

                        object result = command.ExecuteScalar();

                        if (!DBNull.Value.Equals(result))
                        {
                            triggerExists = Convert.ToBoolean(result);
                        }
                    }
                }
            }
            catch (Exception exception)
            {
                // Segnalo.
                logger.Error("SI È VERIFICATO UN ERRORE DURANTE LA VERIFICA DI ESISTENZA DEL TRIGGER " + triggerSchema + "." + triggerName);
                logger.Error(exception);

                // Segnalo.
                UpdateBatchStatus("Si è verificato un errore durante la verifica di esistenza del trigger " + triggerSchema + "." + triggerName);
            }

            // Restituisco il risultato di ritorno.
            return triggerExists;
        }

        private static void GetDefaultLogFileDirectoryPath()
        {
        }

        private static void SetCommonLogFile()
        {
            SetTargetLogFile(COMMON_TARGET_LOG_FILE_NAME_PATTERN);
        }

        private static void SetModificationsUploadLogFile()
        {
            SetTargetLogFile(MODIFICATIONS_UPLOAD_TARGET_LOG_FILE_NAME_PATTERN);
        }

        private static void SetOrdersDownloadLogFile()
        {
            SetTargetLogFile(ORDERS_DOWNLOAD_TARGET_LOG_FILE_NAME_PATTERN);
        }

        private static void SetTargetLogFile(string fileNamePattern)
        {
        }

        #endregion
    }
}
