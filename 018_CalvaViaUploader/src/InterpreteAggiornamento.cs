/*
 * Applies one queued sync request to a PrestaShop store through its web service. The request is an
 * AggiornamentoWeb record carrying an operation type, a data type and two codes.
 * EseguiAggiornamento branches first on the operation (1 add-or-update, 2 delete, 3 stock only)
 * and then on the data type. Each branch reads local rows from SQL Server through repositories,
 * then creates, updates, deactivates or deletes the matching remote entity. It records or removes
 * the remote id as an association key, and later runs use that key to choose between update and
 * create. Unsupported combinations and most hard failures surface as SynchException. Several
 * secondary steps, mainly images and customer groups, only log their errors so that the rest of
 * the sync can finish.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using Prestashop.Net.Api.Dal;
using CalvaViaUploader.BusinessLogic;
using CalvaViaUploader.Helper;
using PrestaSharp.Factories;
using PrestaSharp.Entities.FilterEntities;
using CalvaViaUploader.Repository;
using System.Data.SqlClient;
using System.Data;
using System.Globalization;
using PrestaSharp.Entities;
namespace CalvaViaUploader
{
    /// <summary>
    /// Holds a single request plus connection settings, and its one public operation is
    /// EseguiAggiornamento. Some of its calls use the constructor values; others read Program.Host,
    /// Program.APIKey and Program.ConnectionString directly, so both sets of settings take part in
    /// every run.
    /// </summary>
    class InterpreteAggiornamento
    {
        /// <summary>
        /// The request being executed, read only inside EseguiAggiornamento. Codice1 and Codice2
        /// are strings that are parsed to int where needed, and what they hold depends on the
        /// branch. For products and stock updates Codice2 is the article id. For destinations
        /// Codice1 is the destination and Codice2 the customer. For customers, categories, option
        /// groups, option values and additional data Codice1 is the local id.
        /// </summary>
        AggiornamentoWeb AggWeb;
        /// <summary>
        /// SQL Server connection used by the repositories built here and by the three private
        /// count/lookup queries. Other repositories in this class are built with
        /// Program.ConnectionString instead, so pointing this field elsewhere does not redirect
        /// those.
        /// </summary>
        string connString;
        /// <summary>
        /// Store URL and API key handed to the Dal and repository objects created from the
        /// constructor values. The two factory fields below are built from Program.Host and
        /// Program.APIKey, not from these.
        /// </summary>
        string host;
        string apiKey;
        /// <summary>
        /// Language id received by the constructor. It is only stored; the localized product texts
        /// are read from the repository's localization methods instead.
        /// </summary>
        int languageId;
        /// <summary>
        /// Root category id passed to every RepositoryProduct and RepositoryCategory built in this
        /// class.
        /// </summary>
        int homeCategoryId;

        /// <summary>
        /// Shared PrestaSharp factories used for product and customer reads and writes in the add
        /// branches. The delete branches and the group updates build their own CustomerFactory
        /// instances instead.
        /// </summary>
        ProductFactory productFactory;
        CustomerFactory customerFactory;

        /// <summary>
        /// log4net logger named after the class. Almost every remote or database step is wrapped in
        /// an INIZIO/FINE pair of Info lines, so a log that stops after an INIZIO shows which step
        /// failed.
        /// </summary>
        private static readonly log4net.ILog logger = log4net.LogManager.GetLogger(typeof(InterpreteAggiornamento).Name);
        /// <summary>
        /// Viene istanziato nel momento in cui il Main trova un aggiornamento in attesa
        /// </summary>
        /// <param name="aggWebSended">CLASSE POPOLATA CON DATI! Questa contiene il tracciato dell'aggiornamento, ossia: tipodato, tiposincro, codice1 e codice2</param>
        /// <param name="connString">Stringa di connessione</param>
        /// <param name="host">Url del sito e-commerce</param>
        /// <param name="apiKey">Chiave per l'accesso a Web Service</param>
        /// <param name="languageId">ID della lingua</param>
        /// <param name="homeCategoryId">ID della categoria HOME</param>
        public InterpreteAggiornamento(AggiornamentoWeb aggWebSended, string connString, string host, string apiKey, int languageId, int homeCategoryId)
        {
            AggWeb = aggWebSended;
            this.connString = connString;
            this.host = host;
            this.apiKey = apiKey;
            this.languageId = languageId;
            this.homeCategoryId = homeCategoryId;

            // Both factories are built from the Program-wide host and key rather than the host and
            // apiKey arguments just stored. ProductFactory also receives the Program flags that
            // control logging of sent XML and response content.
            productFactory = new ProductFactory(Program.Host, Program.APIKey, string.Empty, Program.Log_SentXml, Program.Log_ResponseContent);
            customerFactory = new CustomerFactory(Program.Host, Program.APIKey, string.Empty);
        }

        /// <summary>
        /// Runs the request in AggWeb and returns true when it completes. Every failure leaves
        /// through an exception, usually SynchException with the cause as inner exception, so the
        /// caller never sees false. Two destination-delete paths return true early when no remote
        /// key exists. Unparsable codes (int.Parse, Convert.ToInt32) throw FormatException, which
        /// is not wrapped.
        /// </summary>
        public bool EseguiAggiornamento()
        {
            // flag di controllo per evitare che tipi di dato non supportati facciamo contrassegnare la sincronizzazione come buona
            bool errore = false;

            // Operation and data type are read once. The whole method is a two-level dispatch on
            // these two integers, and any pair not matched below ends in the final else, which
            // throws.
            int TipoOperazione = AggWeb.TipoOperazione;
            int idTipoDato = AggWeb.Tipodato;

            #region Operazioni di Aggiunta
            // Operation 1 covers both first upload and later updates. Each sub-branch decides
            // between create and update by looking up the association key of the local record.
            if (TipoOperazione == 1)
            {
                #region Prodotto
                // Product sync in a fixed order: variant validation, then related entities
                // (features, categories, option groups and values, manufacturer), then the product
                // itself. After that come the cover image, gallery images, a final product update,
                // combinations, stock, price lists, and a last check for missing image files. Each
                // step after the product write relies on remoteId being set.
                if (idTipoDato == 1)
                {
                    // Mi salvo l'id dell'articolo
                    int IDArticolo = int.Parse(AggWeb.Codice2);
                    // Inizializzazione variabili aggiuntive di comodo
                    RepositoryProduct repositoryProduct = new RepositoryProduct(connString, host, apiKey, homeCategoryId);

                    //
                    // PRIMA CONTROLLO LA COERENZA DELLE VARIANTI CREATE PER QUESTO ARTICOLO A DATABASE
                    //

                    // se l'articolo è gestito a varianti 
                    if (RepositoryProduct.GestitoAVarianti(IDArticolo))
                    {
                        // devo Verificare la validità delle varianti e generare un errore nel caso in cui ci sia un problema
                        // In questo modo verifico prima di cominciare sia la validità delle varianti che del prodotto
                        BusinessLogic.SincronizzatoreCombinazioni.RisultatoVerificaValiditaVarianti risultatoVerifica = SincronizzatoreCombinazioni.VerificaValiditaVarianti(IDArticolo);
                        // Validation runs before anything is sent, so an article with invalid
                        // variants leaves PrestaShop untouched. The message joins the anomaly text
                        // with the invalid variant descriptions: an anomaly "X" with variants "A"
                        // and "B" produces "X A, B".
                        if (risultatoVerifica != null && risultatoVerifica.DescrizioneVariantiNonValide.Count > 0)
                        {
                            throw new BusinessLogic.SynchException(risultatoVerifica.DescrizioneAnomalia + " " + string.Join(", ", risultatoVerifica.DescrizioneVariantiNonValide));
                        }
                    }


                    //
                    // CONTINUO COL PROCEDERE SINCRONIZZANDO LE ENTITA CORRELATE
                    //

                    #region Sync Dati Aggiuntivi

                    if (Program.SyncFeaturesForEveryProductSync)
                    {
                        // An existing SynchException is rethrown as is, and any other exception is
                        // wrapped. The caller therefore always receives a SynchException, with a
                        // fixed message whose inner exception holds the cause.
                        try
                        {
                            // Both flags are passed unchanged to the synchronizer's constructor.
                            // The product branch uses true/false, while the standalone
                            // additional-data branch (data type 5) uses true/true.
                            bool EnsureAssociation = true;
                            bool fetching = false;
                            logger.Info("INIZIO sincronizzazione Dati Aggiuntivi");
                            SincronizzatoreDatiAggiuntivi sincro = new SincronizzatoreDatiAggiuntivi(EnsureAssociation, fetching);
                            sincro.SincronizzaAnagraficaDatiAggiuntiviArticolo(IDArticolo);
                            logger.Info("FINE sincronizzazione Dati Aggiuntivi");
                        }
                        catch (BusinessLogic.SynchException) { throw; }
                        catch (Exception ex) { throw new BusinessLogic.SynchException("Errore durante la sincronizzazione dei dati aggiuntivi", ex); }

                    }

                    #endregion

                    #region Sync Categorie
                    // Category sync is controlled by its own Program flag. Unlike the block above
                    // there is no separate SynchException clause, so even a SynchException raised
                    // here is wrapped inside a new one with this message.
                    if (Program.SyncCategoriesForEveryProductSync)
                    {
                        try
                        {
                            logger.Info("INIZIO sincronizzazione Categorie");
                            RepositoryCategory repCategorie = new RepositoryCategory(connString, host, apiKey, homeCategoryId);
                            repCategorie.ensureCategoryByProductId(IDArticolo, host, apiKey);
                            logger.Info("FINE sincronizzazione Categorie");
                        }
                        catch (Exception ex) { throw new BusinessLogic.SynchException("Errore durante la sincronizzazione delle categorie", ex); }
                    }
                    #endregion

                    // Runs only when the flag is on and the article is managed with variants;
                    // GestitoAVarianti is queried again here. Option groups are ensured before
                    // their values, and each phase wraps its failure in its own SynchException.
                    if (Program.SyncOptionsForEveryProductSync && RepositoryProduct.GestitoAVarianti(IDArticolo))
                    {
                        bool EnsureAssociation = true;
                        bool fetching = false;

                        #region Sync Gruppi Varianti
                        try
                        {
                            logger.Info("INIZIO sincronizzazione Gruppi varianti");
                            RepositoryOption repGruppiVarianti = new RepositoryOption(connString, host, apiKey, EnsureAssociation, fetching);
                            repGruppiVarianti.ensureWebOption(IDArticolo);
                            logger.Info("FINE sincronizzazione Gruppi varianti");
                        }
                        catch (Exception ex) { throw new BusinessLogic.SynchException("Errore durante la sincronizzazione dei tipi di varianti", ex); }
                        #endregion

                        #region Sync Valori Varianti
                        try
                        {
                            logger.Info("INIZIO sincronizzazione Valori varianti");
                            RepositoryOptionValue repValoriVarianti = new RepositoryOptionValue(connString, host, apiKey, EnsureAssociation, fetching);
                            repValoriVarianti.ensureWebOptionValue(IDArticolo);
                            logger.Info("FINE sincronizzazione Valori varianti");
                        }
                        catch (Exception ex) { throw new BusinessLogic.SynchException("Errore durante la sincronizzazione delle varianti", ex); }
                        #endregion
                    }

                    #region Sync
                    // The setting switches on handling of temporary and conditioned quantities.
                    // Only a value equal to "true" ignoring case enables it; a missing key or any
                    // other text leaves it false. The flag is passed to GetBy and also gates the
                    // unit-of-measure feature lookup further down.
                    string strValue = ConfigurationManager.AppSettings["Licenza_ModuloPanificatori"];
                    bool bTreatTempQuantityAndConditionedQuantity = false;
                    if (strValue != null && strValue.ToLower() == "true")
                        bTreatTempQuantityAndConditionedQuantity = true;
                    else
                        bTreatTempQuantityAndConditionedQuantity = false;

                    // The manufacturer is synchronized before the product data is read. This call
                    // has no try block, so its exceptions reach the caller unwrapped.
                    SincronizzatoreProduttori sincroProduttori = new SincronizzatoreProduttori();
                    sincroProduttori.SincronizzaProduttoreProdotto(IDArticolo);

                    ProductDal productDal = new ProductDal(host, apiKey);
                    Prestashop.Net.Api.Model.Product productInfo = null;

                    //
                    // Ora recupero i dati dell'aggiornamento dal database
                    //
                    try
                    {
                        logger.Info("INIZIO recupero dati Prodotto da database");
                        // GetBy receives the whole request record, not only the article id,
                        // together with the quantity-handling flag. Its result supplies every
                        // scalar field and the category and feature associations mapped below.
                        productInfo = repositoryProduct.GetBy(AggWeb, bTreatTempQuantityAndConditionedQuantity);
                        logger.Info("FINE recupero dati Prodotto da database");
                    }
                    catch (BusinessLogic.SynchException) { throw; }
                    catch (Exception ex) { throw new BusinessLogic.SynchException("Errore durante il recupero dell'articolo dal database", ex); }

                    //
                    // Controlliamo se l'articolo possiede un barcode
                    // In tal caso, controlliamo se il barcode fornito sia sintatticamente valido
                    //
                    if (!string.IsNullOrEmpty(productInfo.Ean13))
                    {
                        // A barcode is checked only when present; null or empty skips both tests.
                        // It must be at most 13 characters and must parse as a 64-bit integer. For
                        // example "8001234567890" passes, "123456789012345" fails the length test
                        // and "12AB" fails the parse.
                        if (productInfo.Ean13.Length > 13)
                            throw new BusinessLogic.SynchException("Il barcode del prodotto supera la lunghezza di 13 caratteri.");

                        long temp = 0;
                        if (!Int64.TryParse(productInfo.Ean13, out temp))
                            throw new BusinessLogic.SynchException("Il barcode del prodotto contiene dei caratteri non numerici.");
                    }

                    //
                    // recuperiamo la chiave di PrestaShop relativa
                    //
                    int? remoteId = null;


                    try
                    {
                        logger.Info("INIZIO recupero Association Key Prodotto");
                        // The key is read from the local association table. A null or zero result
                        // means the article has never been uploaded, and that decides the create
                        // path below.
                        remoteId = repositoryProduct.GetAssociationKey(int.Parse(AggWeb.Codice2));
                        logger.Info("FINE recupero Association Key Prodotto");
                    }
                    catch (Exception ex) { throw new BusinessLogic.SynchException("Errore durante il recupero della chiave di Prestashop dal database", ex); }

                    // remoteId null or 0 selects creation. The product branch treats 0 as "no
                    // key", while the customer branch further down treats -1 that way.
                    bool addProductFlag = remoteId == null || remoteId.Value == 0;

                    PrestaSharp.Entities.product productToUpdate = null;

                    // (se non ha la chiave di PrestaShop allora non è mai stato caricato sullo store)
                    // allora devo crearlo
                    if (addProductFlag)
                    {
                        // A new product starts empty and is filled by the mapping section. Its
                        // creation date is set only when Program.Categorie_InviaDataInserimento is
                        // on; otherwise the field is left unset.
                        productToUpdate = new PrestaSharp.Entities.product();
                        if (Program.Categorie_InviaDataInserimento)
                            productToUpdate.date_add = Prestashop.Net.Api.Helper.SerializationHelper.DateToString(DateTime.Now);
                    }
                    // altrimenti ne recupero una istanza
                    else
                    {
                        //
                        // Recupero un'istanza del prodotto
                        //
                        logger.Info("INIZIO recupero informazioni Prodotto da PrestaShop");
                        // An existing product is fetched first and then overwritten field by
                        // field. Remote fields that the mapping does not touch keep their store
                        // values when the object is sent back.
                        productToUpdate = productFactory.Get(remoteId.Value);
                        logger.Info("FINE recupero informazioni Prodotto da PrestaShop");

                        // se non ho recuperato il prodotto manda un errore
                        if (productToUpdate == null)
                        {
                            logger.Error("PrestaShop non ha restituito i dati del Prodotto");
                            throw new BusinessLogic.SynchException("Non è stato possibile recuperare i dati del prodotto da aggiornare da Prestashop");
                        }
                    }

                    #region mappatura dati su oggetto

                    // Nullable local values are mapped in two ways. Id-like fields (default
                    // category, tax rules group, manufacturer) become null when missing, while
                    // dimensions and price fall back to 0. For example a null Depth is sent as 0,
                    // and a null CategoryId leaves id_category_default null.
                    productToUpdate.id_category_default = productInfo.CategoryId == null ? (long?)null : Convert.ToInt64(productInfo.CategoryId);
                    productToUpdate.depth = productInfo.Depth == null ? 0 : Convert.ToDecimal(productInfo.Depth);

                    // Each localized list is cleared before it is refilled from the database. Any
                    // language entry on the fetched product that the repository does not return is
                    // therefore dropped rather than kept.
                    productToUpdate.description.Clear();
                    productToUpdate.description.AddRange(repositoryProduct.GetProductLongDescriptionLocalizations(IDArticolo));
                    // Descriptions are upper-cased before the check, so "<iframe" and "<Form" are
                    // rejected too. These checks run before any product write, so a rejected
                    // description leaves the remote product unchanged.
                    if (productToUpdate.description.Any(d => d.Value.ToUpper().Contains("<IFRAME")))
                        throw new BusinessLogic.SynchException("La descrizione del prodotto non può contenere l'elemento IFRAME");
                    if (productToUpdate.description.Any(d => d.Value.ToUpper().Contains("<FORM")))
                        throw new BusinessLogic.SynchException("La descrizione del prodotto non può contenere l'elemento FORM");

                    productToUpdate.description_short.Clear();
                    productToUpdate.description_short.AddRange(repositoryProduct.GetProductShortDescriptionLocalizations(IDArticolo));

                    productToUpdate.height = productInfo.Height == null ? 0 : Convert.ToDecimal(productInfo.Height);
                    productToUpdate.available_for_order = productInfo.IsAvailableForOrder ? 1 : 0;

                    productToUpdate.id_tax_rules_group = productInfo.TaxRulesGroupId == null ? (long?)null : Convert.ToInt64(productInfo.TaxRulesGroupId);
                    productToUpdate.unity = productInfo.Unity;
                    // Weight is rounded to 8 decimals, with null treated as 0. For example
                    // 1.123456789 becomes 1.12345679.
                    productToUpdate.weight = Math.Round(productInfo.Weight == null ? 0 : Convert.ToDecimal(productInfo.Weight), 8);
                    productToUpdate.width = productInfo.Width == null ? 0 : Convert.ToDecimal(productInfo.Width);

                    productToUpdate.name.Clear();
                    productToUpdate.name.AddRange(repositoryProduct.GetProductNameLocalizations(IDArticolo));

                    productToUpdate.link_rewrite.Clear();
                    productToUpdate.link_rewrite.AddRange(repositoryProduct.GetProductLinkRewriteLocalizations(IDArticolo));

                    productToUpdate.meta_description.Clear();
                    productToUpdate.meta_description.AddRange(repositoryProduct.GetProductMetaDescriptionLocalizations(IDArticolo));

                    productToUpdate.meta_keywords.Clear();
                    productToUpdate.meta_keywords.AddRange(repositoryProduct.GetProductMetaKeywordsLocalizations(IDArticolo));

                    productToUpdate.meta_title.Clear();
                    productToUpdate.meta_title.AddRange(repositoryProduct.GetProductMetaTitleLocalizations(IDArticolo));

                    productToUpdate.price = productInfo.SalePrice == null ? 0 : Convert.ToDecimal(productInfo.SalePrice);
                    productToUpdate.on_sale = productInfo.IsOnSale ? 1 : 0;

                    // A default image id of null or 0 both become null, so an article without a
                    // default image never sends id 0.
                    productToUpdate.id_default_image = productInfo.DefaultImageId == null || productInfo.DefaultImageId == 0 ? (long?)null : Convert.ToInt64(productInfo.DefaultImageId);
                    productToUpdate.ean13 = productInfo.Ean13;
                    productToUpdate.active = productInfo.IsOnline ? 1 : 0;
                    productToUpdate.id_manufacturer = productInfo.ManufacturerId == null ? (long?)null : Convert.ToInt64(productInfo.ManufacturerId);
                    productToUpdate.minimal_quantity = (long)productInfo.MinimalPurchasableQuantity;

                    // Category associations are rebuilt entirely from the local data, using each
                    // association's remote category id. Categories linked only on the store side
                    // are removed when the product is saved.
                    productToUpdate.associations.categories.Clear();
                    foreach (Prestashop.Net.Api.Model.CategoriesAssociations.CategoryAssociation category in productInfo.Associations.Categories.Items)
                    {
                        productToUpdate.associations.categories.Add(new PrestaSharp.Entities.AuxEntities.category(category.CategoryRemoteId));
                    }

                    // The reference is passed through StringHelper.ToProductReference instead of
                    // being copied raw.
                    productToUpdate.reference = CalvaViaUploader.Helper.StringHelper.ToProductReference(productInfo.Reference);

                    // Price display is switched on for every product on each sync. The update date
                    // is sent only when Program.Categorie_InviaDataAggiornamento is on.
                    productToUpdate.show_price = 1;
                    if (Program.Categorie_InviaDataAggiornamento)
                        productToUpdate.date_upd = Prestashop.Net.Api.Helper.SerializationHelper.DateToString(DateTime.Now);

                    // Set only when the quantity-handling flag is on and a matching feature value
                    // exists. It is then appended to the product features after the
                    // database-supplied ones.
                    Prestashop.Net.Api.Model.FeaturesAssociations.FeatureAssociation productFeatureConUM = null;
                    // Finds the remote value of the unit-of-measure feature. The feature id comes
                    // from the ID_UnitaMisura setting, and the store's values for that feature are
                    // scanned for one whose first localized text equals the article's UM, ignoring
                    // case (local "KG" matches remote "kg"). If the setting is missing, idUM stays
                    // -1 and the filter value is null. Convert.ToInt16 throws for text outside the
                    // 16-bit range.
                    if (bTreatTempQuantityAndConditionedQuantity)
                    {
                        int idUM = -1;
                        string strIdUM = ConfigurationManager.AppSettings["ID_UnitaMisura"];
                        if (strIdUM != null)
                            idUM = Convert.ToInt16(strIdUM);
                        // Returns UM or UM2 depending on the article's sale-unit type, or null
                        // when the article row is missing. A null result means no value can match
                        // below.
                        string um = GetUM(productInfo);
                        ProductFeatureValueFactory featureValueFactory = new ProductFeatureValueFactory(Program.Host, Program.APIKey, string.Empty);
                        Dictionary<string, string> filtriFeatureValue = new Dictionary<string, string>();
                        filtriFeatureValue.Add("id_feature", strIdUM);
                        List<PrestaSharp.Entities.product_feature_value> listProductFeatureValue = featureValueFactory.GetByFilter(filtriFeatureValue, null, null);
                        if (listProductFeatureValue != null && listProductFeatureValue.Count > 0)
                        {
                            foreach (PrestaSharp.Entities.product_feature_value feature in listProductFeatureValue)
                            {
                                // Only the first localized value of each candidate is compared,
                                // and the loop stops at the first match.
                                if (um != null && feature.value[0].Value.ToLower() == um.ToLower())
                                {
                                    productFeatureConUM = new global::Prestashop.Net.Api.Model.FeaturesAssociations.FeatureAssociation();
                                    productFeatureConUM.FeatureRemoteId = idUM;
                                    productFeatureConUM.FeatureValueRemoteId = (int)feature.id;
                                    break;
                                }
                            }
                        }
                    }
                    // Product features are replaced with the database list. The optional
                    // unit-of-measure feature is then added after it, without checking whether the
                    // same feature id is already present.
                    productToUpdate.associations.product_features.Clear();
                    foreach (Prestashop.Net.Api.Model.FeaturesAssociations.FeatureAssociation feature in productInfo.Associations.Features.Items)
                    {
                        productToUpdate.associations.product_features.Add(new PrestaSharp.Entities.AuxEntities.product_feature()
                        {
                            id = feature.FeatureRemoteId,
                            id_feature_value = feature.FeatureValueRemoteId
                        });
                    }
                    if (productFeatureConUM != null)
                    {
                        productToUpdate.associations.product_features.Add(new PrestaSharp.Entities.AuxEntities.product_feature()
                        {
                            id = productFeatureConUM.FeatureRemoteId,
                            id_feature_value = productFeatureConUM.FeatureValueRemoteId
                        });
                    }

                    #endregion


                    // Creation retries only for dropped connections. An ApplicationException whose
                    // message starts with the closed-connection text, in Italian or English, is
                    // kept and the loop tries again; any other ApplicationException is logged and
                    // rethrown at once, and other exception types are not caught. The finally
                    // block counts every attempt: a failure on attempt 1 and a success on attempt
                    // 2 end with attempts = 3 and the loop stops. Three failures leave attempts =
                    // 4, and the last exception becomes the inner exception below.
                    if (addProductFlag)
                    {
                        logger.Info("INIZIO creazione Prodotto in PrestaShop");
                        bool productCreated = false;
                        int attempts = 1;
                        global::System.ApplicationException exceptionAttemps = null;
                        while (!productCreated && attempts <= 3)
                        {
                            try
                            {
                                logger.Info("TENTATIVO " + attempts);
                                productToUpdate = productFactory.Add(productToUpdate);
                                productCreated = true;
                            }
                            catch (global::System.ApplicationException ex)
                            {
                                if (!ex.Message.StartsWith("Connessione sottostante chiusa:") && !ex.Message.StartsWith("The underlying connection was closed:"))
                                {
                                    logger.Info("TENTATIVO " + attempts + " FALLITO");
                                    throw;
                                }
                                exceptionAttemps = ex;
                            }
                            finally
                            {
                                attempts++;
                            }
                        }

                        if (!productCreated)
                            throw new BusinessLogic.SynchException("Non è stato possibile comunicare con il server di PrestaShop per aggiungere il prodotto al catalogo.", exceptionAttemps);

                        logger.Info("FINE creazione Prodotto in PrestaShop");
                        // Add returns the created product. A positive id is stored both in
                        // remoteId, which the image steps use, and as the article's association
                        // key, so the next run takes the update path. A missing or non-positive id
                        // is treated as a failed insert.
                        if (productToUpdate != null && productToUpdate.id != null && productToUpdate.id > 0)
                        {
                            remoteId = System.Convert.ToInt32(productToUpdate.id.Value);
                            repositoryProduct.SetAssociationKey(IDArticolo, System.Convert.ToInt32(productToUpdate.id.Value));
                        }
                        else
                        {
                            throw new BusinessLogic.SynchException("Si è verificato un errore durante l'inserimento del prodotto.");
                        }
                    }
                    else
                    {
                        logger.Info("INIZIO aggiornamento Prodotto in PrestaShop");

                        // A default image id of 0 is cleared before each write. The same guard
                        // appears before the two later UpdateSafe calls.
                        if (productToUpdate.id_default_image != null && productToUpdate.id_default_image.Value == 0)
                            productToUpdate.id_default_image = null;

                        productFactory.UpdateSafe(productToUpdate);
                        logger.Info("FINE aggiornamento Prodotto in PrestaShop");
                    }

                    // First successful product write; Program.SyncOccured is also called after the
                    // later product updates in this branch.
                    Program.SyncOccured();

                    #region Sync Immagine di Copertina

                    // Setup for the image phase. NotFoundFiles collects every local image path
                    // that does not exist. It is reported only at the very end of the product
                    // branch, so missing files do not stop stock or price-list sync.
                    ImageFactory imageFactory = new ImageFactory(Program.Host, Program.APIKey, string.Empty);

                    List<string> NotFoundFiles = new List<string>();

                    RepositoryImage repositoryImage = new RepositoryImage(Program.ConnectionString);

                    AssociationKeyRepository associationKeyRepository = new AssociationKeyRepository(Program.ConnectionString);

                    // Read with Convert.ToBoolean, so a value other than true/false text (any
                    // case, surrounding spaces allowed) throws FormatException. When on, the
                    // stored cover is deleted and its key dropped, the cover is uploaded again,
                    // and every gallery image except the current default is removed remotely and
                    // re-added.
                    bool Rimuovi_immagini_e_resync = false;
                    if (ConfigurationManager.AppSettings["Rimuovi_immagini_e_resync"] != null)
                        Rimuovi_immagini_e_resync = Convert.ToBoolean(ConfigurationManager.AppSettings["Rimuovi_immagini_e_resync"]);
                    if (Rimuovi_immagini_e_resync)
                    {
                        // The cover is deleted first and its key removed afterwards, and each step
                        // only logs its failure. The key is therefore dropped even when the remote
                        // deletion failed, and the cover is later added as a new image.
                        AssociationKeyRepository ak = new AssociationKeyRepository(connString);
                        try
                        {
                            logger.Info("INIZIO recupero Association Key Immagine di Copertina");
                            long? coverImageRemoteId = ak.GetRemoteIdBy(int.Parse(AggWeb.Codice2), "ImmagineCopertinaProdotto");
                            logger.Info("FINE recupero Association Key Immagine di Copertina");
                            if (coverImageRemoteId != null && coverImageRemoteId.Value > 0)
                            {
                                logger.Info("INIZIO eliminazione Immagine di Copertina da PrestaShop");
                                imageFactory.DeleteProductImage(remoteId.Value, coverImageRemoteId.Value);
                                logger.Info("FINE eliminazione Immagine di Copertina da PrestaShop");
                            }
                        }
                        catch (Exception exc) { logger.Error("Errore durante l'eliminazione dell'immagine di copertina da Prestashop\n" + exc.Message); }
                        try
                        {
                            logger.Info("INIZIO eliminazione Association Key Immagine di Copertina");
                            ak.removeAssociationKey(int.Parse(AggWeb.Codice2), "ImmagineCopertinaProdotto");
                            logger.Info("FINE eliminazione Association Key Immagine di Copertina");
                        }
                        catch (Exception exc) { logger.Error("Errore durante l'eliminazione della chiave di Prestashop dell'immagine di copertina\n" + exc.Message); }
                    }

                    // The cover is processed when the request reports a changed image, when
                    // Program always uploads images for modified products, or in resync mode. Any
                    // failure in this block is logged and the product sync continues.
                    if (AggWeb.ChangedIMG || Program.AlwaysUploadImagesIfProductHaveBeenModified || Rimuovi_immagini_e_resync)
                    {
                        try
                        {
                            // The stored cover key is read before the path so that both the "file
                            // exists" and "file missing" cases can act on the existing remote
                            // image.
                            long? coverImageRemoteId = associationKeyRepository.GetRemoteIdBy(IDArticolo, "ImmagineCopertinaProdotto");
                            // recupero il path dell'immagine
                            string imagePath = repositoryImage.getCoverImagePathFor(int.Parse(AggWeb.Codice2));

                            // Three outcomes. An existing file is uploaded. A non-blank path whose
                            // file is gone removes the remote cover and its key and records the
                            // path as missing. A blank path does nothing.
                            if ((!string.IsNullOrWhiteSpace(imagePath)) && (File.Exists(imagePath)))
                            {
                                string convertedImagePath = imagePath;

                                // When conversion fails the error is only logged and
                                // convertedImagePath still points at the original file. That file
                                // then goes on to the size check and upload unchanged.
                                if (!ImageHelper.IsInSupportedFormat(imagePath))
                                {
                                    try
                                    {
                                        logger.Info("INIZIO conversione Immagine di Copertina");
                                        convertedImagePath = ImageHelper.ConvertToJpg(imagePath);
                                        logger.Info("FINE conversione Immagine di Copertina");
                                    }
                                    catch (Exception exc)
                                    {
                                        logger.Error("Errore durante la conversione dell'immagine di copertina.\n" + exc.Message);
                                    }
                                }

                                // A file over the size limit is skipped without a log entry and is
                                // not added to NotFoundFiles.
                                if (ImageHelper.RespectSizeLimit(convertedImagePath))
                                {
                                    // The upload is done from a temporary copy. An old copy left
                                    // by an earlier failed run is deleted first, because File.Copy
                                    // without overwrite throws IOException when the target exists.
                                    string imageToSave = ImageHelper.GetTempFilePath(convertedImagePath);
                                    if (File.Exists(imageToSave))
                                        File.Delete(imageToSave);

                                    File.Copy(convertedImagePath, imageToSave);
                                    List<declination> d = null;
                                    // Reads the product's remote images, with one retry after a
                                    // logged failure. If both attempts fail, d stays null.
                                    try
                                    {
                                        d = imageFactory.GetProductImages(Convert.ToInt64(remoteId));
                                    }
                                    catch (Exception exc)
                                    {
                                        logger.Error("E' avvenuto un errore durante il recupero delle immagini del prodotto - RemoteId: " + remoteId);
                                        logger.Error(exc.GetType().ToString());
                                        logger.Error(exc);
                                        logger.Info("Riprovo");
                                        try
                                        {
                                            d = imageFactory.GetProductImages(Convert.ToInt64(remoteId));
                                        }
                                        catch (Exception)
                                        {
                                            logger.Error("Anche il secondo tentativo di recupero delle immagini del prodotto non è andato a buon fine");
                                            logger.Error(exc.GetType().ToString());
                                            logger.Error(exc);
                                        }
                                    }
                                    // A stored cover key is trusted only if that image id is still
                                    // among the product's remote images. Otherwise the key is
                                    // removed and coverImageRemoteId is cleared, which sends the
                                    // flow to the add path below.
                                    if (coverImageRemoteId != null)
                                    {
                                        if (!d.Any(i => i.id == coverImageRemoteId.Value))
                                        {
                                            logger.Warn("L'immagine di copertina non esiste, elimino l'association key");
                                            associationKeyRepository.removeAssociationKey(IDArticolo, "ImmagineCopertinaProdotto");
                                            coverImageRemoteId = null;
                                        }
                                    }

                                    // A known cover is replaced in place, keeping the same remote
                                    // image id, so its key stays valid and the product needs no
                                    // change.
                                    if (coverImageRemoteId != null)
                                    {
                                        logger.Info("INIZIO aggiornamento Immagine di Copertina in PrestaShop");
                                        imageFactory.UpdateProductImage(Convert.ToInt64(remoteId), coverImageRemoteId.Value, imageToSave);
                                        Program.ImageUploaded();
                                        logger.Info("FINE aggiornamento Immagine di Copertina in PrestaShop");
                                    }
                                    else
                                    {
                                        logger.Info("INIZIO inserimento Immagine di Copertina in PrestaShop");
                                        // A new cover is added and its key stored under the
                                        // original Codice2 article id. Then the product is fetched
                                        // again and that fresh copy gets the new default image id.
                                        // The fetched copy replaces productToUpdate, so the final
                                        // UpdateSafe after the image phase sends it instead of the
                                        // mapped object.
                                        PrestaSharp.Entities.image pImage = imageFactory.AddProductImage(remoteId.Value, imageToSave);
                                        Program.ImageUploaded();
                                        logger.Info("FINE inserimento Immagine di Copertina in PrestaShop");
                                        coverImageRemoteId = pImage.id;
                                        logger.Info("INIZIO inserimento Association Key Immagine di Copertina");
                                        associationKeyRepository.SetAssociationKey(int.Parse(AggWeb.Codice2), System.Convert.ToInt32(pImage.id), "ImmagineCopertinaProdotto");
                                        logger.Info("FINE inserimento Association Key Immagine di Copertina");
                                        logger.Info("INIZIO impostazione Immagine di Copertina al Prodotto in PrestaShop");
                                        productToUpdate = productFactory.Get(remoteId.Value);
                                        productToUpdate.id_default_image = coverImageRemoteId.Value;

                                        // The fetched copy's price is overwritten with the local
                                        // sale price when one exists. If both are null the price
                                        // is set to 0 before the update.
                                        if (productInfo.SalePrice != null)
                                            productToUpdate.price = Convert.ToDecimal(productInfo.SalePrice.Value);
                                        // Un valore NULLABLE è nullo per definizione, quindi se il prezzo è nullo non fornirà il valore a 0
                                        // Quindi se il prezzo è nullo lo si deve forzare a zero
                                        if (productToUpdate.price == null)
                                            productToUpdate.price = 0;

                                        if (productToUpdate.id_default_image != null && productToUpdate.id_default_image.Value == 0)
                                            productToUpdate.id_default_image = null;

                                        productFactory.UpdateSafe(productToUpdate);

                                        Program.SyncOccured();
                                        logger.Info("FINE impostazione Immagine di Copertina al Prodotto in PrestaShop");
                                    }
                                    // The temporary copy is removed only after a successful
                                    // upload. If the upload throws, it stays on disk until the
                                    // next run deletes it before copying.
                                    File.Delete(imageToSave);
                                }
                            }
                            else if ((!string.IsNullOrWhiteSpace(imagePath)) && (!File.Exists(imagePath)))
                            {
                                // The local cover path no longer exists, so the remote cover is
                                // deleted and its key removed when a key is known. The path is
                                // always recorded as missing.
                                if (coverImageRemoteId != null)
                                {
                                    imageFactory.DeleteProductImage(Convert.ToInt64(remoteId), coverImageRemoteId.Value);
                                    Program.ImageDeleted();
                                    associationKeyRepository.removeAssociationKey(IDArticolo, "ImmagineCopertinaProdotto");
                                }
                                NotFoundFiles.Add(imagePath);
                            }
                        }
                        catch (SynchException exc) { logger.Error("Errore durante l'inserimento dell'immagine di copertina in Prestashop.\n" + exc.Message); }
                        catch (Exception exc) { logger.Error("Errore durante l'inserimento dell'immagine di copertina in Prestashop.\n" + exc.Message); }
                    }


                    // Normal mode works incrementally. Images flagged as deleted are removed,
                    // already synced images are re-uploaded in place when the Program flag asks
                    // for it, and images not yet synced are added with new keys.
                    if (!Rimuovi_immagini_e_resync)
                    {
                        #region Sync Delete

                        #region Sync Old Items
                        try
                        {
                            // Each tuple holds the remote image id and the local path. The image
                            // is deleted remotely and its key removed by article, key type and
                            // path. The first failure stops the remaining deletions and is only
                            // logged.
                            List<Tuple<int, string>> lista = repositoryImage.GetDeletedImagesInfo(IDArticolo);
                            foreach (Tuple<int, string> tupla in lista)
                            {
                                int remoteImageId = tupla.Item1;
                                string localImagePath = tupla.Item2;

                                logger.Info("INIZIO eliminazione Immagine del Prodotto da PrestaShop");
                                imageFactory.DeleteProductImage(remoteId.Value, remoteImageId);
                                Program.ImageDeleted();
                                logger.Info("FINE eliminazione Immagine del Prodotto da PrestaShop");
                                logger.Info("INIZIO eliminazione Association Key Immagine del Prodotto");
                                associationKeyRepository.removeAssociationKey(IDArticolo, "ImmagineArticolo", localImagePath);
                                logger.Info("FINE eliminazione Association Key Immagine del Prodotto");
                            }
                        }
                        catch (Exception exc) { logger.Error("Errore durante l'eliminazione delle immagini articolo da Prestashop.\n" + exc.Message); }
                        // This re-upload block has no try. A failed conversion is thrown as
                        // SynchException and leaves EseguiAggiornamento, unlike the cover and
                        // new-image blocks, which only log conversion errors.
                        if (Program.AlwaysUploadImagesIfProductHaveBeenModified)
                        {
                            #region reinvia immagini già sincronizzate
                            List<RepositoryImage.ImageInfo> alreadyList = repositoryImage.GetAlreadySyncedImagesInfo(IDArticolo);
                            foreach (RepositoryImage.ImageInfo info in alreadyList)
                            {
                                string imagePath = info.Percorso;
                                if (File.Exists(imagePath))
                                {
                                    if (!ImageHelper.IsInSupportedFormat(imagePath))
                                    {
                                        try
                                        {
                                            logger.Info("INIZIO conversione Immagine del Prodotto");
                                            imagePath = ImageHelper.ConvertToJpg(imagePath);
                                            logger.Info("FINE conversione Immagine del Prodotto");
                                        }
                                        catch (Exception exc)
                                        {
                                            throw new BusinessLogic.SynchException("Errore durante la conversione di un immagine articolo", exc);
                                        }
                                    }

                                    // As with the cover, files over the size limit are skipped
                                    // silently.
                                    if (ImageHelper.RespectSizeLimit(imagePath))
                                    {
                                        logger.Info("INIZIO aggiornamento Immagine del Prodotto in PrestaShop");
                                        string imageToSave = ImageHelper.GetTempFilePath(imagePath);
                                        if (File.Exists(imageToSave))
                                            File.Delete(imageToSave);

                                        File.Copy(imagePath, imageToSave);
                                        // The image is replaced under its existing remote id from
                                        // info.remoteId, so no key changes are needed.
                                        imageFactory.UpdateProductImage(remoteId.Value, info.remoteId.Value, imageToSave);
                                        File.Delete(imageToSave);
                                        Program.ImageUploaded();
                                        logger.Info("FINE aggiornamento Immagine del Prodotto in PrestaShop");
                                    }
                                }
                                else
                                {
                                    NotFoundFiles.Add(imagePath);
                                }
                            }
                            #endregion
                        }
                        #endregion

                        #region Sync New Items
                        // Each new image is uploaded from a temporary copy and recorded with its
                        // remote id. The key stores the original path, even when a converted JPG
                        // was the one uploaded. A SynchException in this block is swallowed
                        // without logging, while other exceptions are logged; either way later
                        // files in the list are not processed.
                        try
                        {
                            List<string> NewImagePath = repositoryImage.GetImagesPathNotYetSynced(IDArticolo);
                            foreach (string path in NewImagePath)
                            {
                                string imagePath = path;
                                if (File.Exists(imagePath))
                                {
                                    // se i formati non sono nativamente supportati, convertiamoli prima di effettuare l'upload
                                    if (!ImageHelper.IsInSupportedFormat(path))
                                    {
                                        try
                                        {
                                            logger.Info("INIZIO conversione Immagine del Prodotto");
                                            imagePath = ImageHelper.ConvertToJpg(path);
                                            logger.Info("FINE conversione Immagine del Prodotto");
                                        }
                                        catch (Exception exc)
                                        {
                                            logger.Error("Errore durante la conversione di un immagine articolo\n" + exc.Message);
                                        }
                                    }

                                    if (ImageHelper.RespectSizeLimit(imagePath))
                                    {
                                        logger.Info("INIZIO inserimento Immagine del Prodotto in PrestaShop");
                                        string imageToSave = ImageHelper.GetTempFilePath(imagePath);
                                        if (File.Exists(imageToSave))
                                            File.Delete(imageToSave);

                                        File.Copy(imagePath, imageToSave);

                                        PrestaSharp.Entities.image pImage = imageFactory.AddProductImage(remoteId.Value, imageToSave);
                                        File.Delete(imageToSave);
                                        Program.ImageUploaded();
                                        logger.Info("FINE inserimento Immagine del Prodotto in PrestaShop");
                                        logger.Info("INIZIO inserimento Association Key Immagine del Prodotto");
                                        associationKeyRepository.SetAssociationKey(IDArticolo, System.Convert.ToInt32(pImage.id), "ImmagineArticolo", path);
                                        logger.Info("FINE inserimento Association Key Immagine del Prodotto");
                                    }
                                }
                                else
                                {
                                    NotFoundFiles.Add(imagePath);
                                }
                            }
                        }
                        catch (BusinessLogic.SynchException) { }
                        catch (Exception exc) { logger.Error("Errore durante l'inserimento delle immagini articolo da Prestashop\n" + exc.Message); }
                        #endregion

                        #endregion
                    }
                    else
                    {
                        #region Rimozione di tutte le immagini

                        // Resync mode first removes the remote gallery. It lists all images of the
                        // product and deletes each one together with its key, except the image
                        // that is currently the product's default. Each deletion failure is logged
                        // separately and the loop continues. Afterwards every remaining article
                        // image key for the article is removed.
                        try
                        {
                            List<declination> lista = imageFactory.GetProductImages(remoteId.Value);
                            foreach (declination d in lista)
                            {
                                long id = d.id;      // id dell'immagine, non dell'articolo
                                try
                                {
                                    // Keeps only the current default image. With default 42, image
                                    // 42 survives and 43 is deleted. When the default is null,
                                    // GetValueOrDefault returns 0 and the second test is true, so
                                    // every image is deleted. If the cover was just added above,
                                    // productToUpdate already carries its id and the new cover
                                    // survives.
                                    if (id != productToUpdate.id_default_image.GetValueOrDefault() || productToUpdate.id_default_image == null)
                                    {
                                        logger.Info("INIZIO eliminazione Immagine " + id + " del Prodotto da PrestaShop");
                                        imageFactory.DeleteProductImage(remoteId.Value, id);
                                        Program.ImageDeleted();
                                        logger.Info("FINE eliminazione Immagine " + id + " del Prodotto da PrestaShop");
                                        logger.Info("INIZIO eliminazione Association Key Immagine del Prodotto");
                                        associationKeyRepository.RemoveAssociationKey("ImmagineArticolo", (int)id);
                                        logger.Info("FINE eliminazione Association Key Immagine del Prodotto");
                                    }
                                }
                                catch (Exception exc)
                                {
                                    logger.Error("ERRORE in fase di eliminazione immagine remota " + id, exc);
                                }
                            }
                            associationKeyRepository.removeAssociationKey(IDArticolo, "ImmagineArticolo");
                        }
                        catch (Exception exc)
                        {
                            logger.Error("Errore durante l'eliminazione delle immagini articolo da Prestashop", exc);
                        }
                        #endregion

                        // After the wipe, the not-yet-synced images are uploaded. This loop has no
                        // try, so any upload, copy or key failure here leaves the method, while
                        // the same work in normal mode is only logged.
                        List<string> NewImagePath = repositoryImage.GetImagesPathNotYetSynced(IDArticolo);
                        foreach (string path in NewImagePath)
                        {
                            string imagePath = path;
                            if (File.Exists(imagePath))
                            {
                                if (!ImageHelper.IsInSupportedFormat(imagePath))
                                {
                                    try
                                    {
                                        logger.Info("INIZIO conversione Immagine del Prodotto");
                                        imagePath = ImageHelper.ConvertToJpg(imagePath);
                                        logger.Info("FINE conversione Immagine del Prodotto");
                                    }
                                    catch (Exception exc)
                                    {
                                        logger.Error("Errore durante la conversione di un immagine articolo", exc);
                                    }
                                }

                                if (ImageHelper.RespectSizeLimit(imagePath))
                                {
                                    logger.Info("INIZIO aggiornamento Immagine del Prodotto in PrestaShop");
                                    string imageToSave = ImageHelper.GetTempFilePath(imagePath);
                                    if (File.Exists(imageToSave))
                                        File.Delete(imageToSave);

                                    File.Copy(imagePath, imageToSave);

                                    PrestaSharp.Entities.image pImage = imageFactory.AddProductImage(remoteId.Value, imageToSave);
                                    File.Delete(imageToSave);
                                    Program.ImageUploaded();
                                    logger.Info("INIZIO inserimento Association Key Immagine del Prodotto");
                                    associationKeyRepository.SetAssociationKey(IDArticolo, System.Convert.ToInt32(pImage.id), "ImmagineArticolo", path);
                                    logger.Info("FINE inserimento Association Key Immagine del Prodotto");

                                    logger.Info("FINE aggiornamento Immagine del Prodotto in PrestaShop");
                                }
                            }
                            else
                            {
                                NotFoundFiles.Add(imagePath);
                            }
                        }
                    }


                    // Final product write after the image phase. It sends either the mapped object
                    // or the copy re-fetched when a new cover was added, after forcing a null
                    // price to 0 and a zero default image to null.
                    if (productToUpdate.price == null)
                        productToUpdate.price = 0;

                    if (productToUpdate.id_default_image != null && productToUpdate.id_default_image.Value == 0)
                        productToUpdate.id_default_image = null;

                    productFactory.UpdateSafe(productToUpdate);
                    Program.SyncOccured();

                    #endregion

                    #region Sync Combinazioni

                    // Combinations are synced only for variant-managed articles. Barcode prefixes
                    // are loaded only when Prodotto_GestisciCampoReferencePerAmazon equals "true"
                    // exactly, case-sensitive unlike the quantity-handling setting; otherwise a
                    // null list is passed.
                    if (RepositoryProduct.GestitoAVarianti(IDArticolo))
                    {
                        SincronizzatoreCombinazioni sincro = new SincronizzatoreCombinazioni();
                        logger.Info("INIZIO sincronizzazione Combinazioni");
                        string gestisciCampoReferencePerAmazon = ConfigurationManager.AppSettings["Prodotto_GestisciCampoReferencePerAmazon"];
                        if (gestisciCampoReferencePerAmazon == null)
                            gestisciCampoReferencePerAmazon = "false";
                        List<string> listaPrefissi = null;
                        if ("true".Equals(gestisciCampoReferencePerAmazon))
                        {
                            listaPrefissi = new List<string>();
                            // One connection runs the GetImpostazione stored procedure twice, for
                            // PrefissoBarcode and PrefissoBarcodeTC. Only the first row of each is
                            // read. A missing row adds nothing, and a non-string or NULL value is
                            // added as null.
                            using (SqlConnection connection = new SqlConnection(connString))
                            {
                                connection.Open();
                                using (SqlCommand prefissoBarcodeCommand = connection.CreateCommand())
                                {
                                    prefissoBarcodeCommand.CommandType = CommandType.StoredProcedure;
                                    prefissoBarcodeCommand.CommandText = "[due_utils].[GetImpostazione]";
                                    prefissoBarcodeCommand.Parameters.AddWithValue("@Descrizione", "PrefissoBarcode");
                                    using (SqlDataReader readerPrefissoBarcode = prefissoBarcodeCommand.ExecuteReader())
                                    {
                                        if (readerPrefissoBarcode.Read())
                                        {
                                            listaPrefissi.Add(readerPrefissoBarcode["Valore"] as string);
                                        }
                                    }
                                }
                                using (SqlCommand prefissoBarcodeTCCommand = connection.CreateCommand())
                                {
                                    prefissoBarcodeTCCommand.CommandType = CommandType.StoredProcedure;
                                    prefissoBarcodeTCCommand.CommandText = "[due_utils].[GetImpostazione]";
                                    prefissoBarcodeTCCommand.Parameters.AddWithValue("@Descrizione", "PrefissoBarcodeTC");
                                    using (SqlDataReader readerPrefissoBarcodeTC = prefissoBarcodeTCCommand.ExecuteReader())
                                    {
                                        if (readerPrefissoBarcodeTC.Read())
                                        {
                                            listaPrefissi.Add(readerPrefissoBarcodeTC["Valore"] as string);
                                        }
                                    }
                                }
                            }
                        }
                        sincro.SincronizzaCombinazioniProdotto(IDArticolo, listaPrefissi);
                        logger.Info("FINE sincronizzazione Combinazioni");
                    }

                    #endregion

                    #region Sync Giacenze
                    // Stock sync runs for every product add or update and has no try, so its
                    // exceptions propagate as thrown.
                    logger.Info("INIZIO sincronizzazione Giacenze");
                    SincronizzatoreGiacenze sincroGiacenze = new SincronizzatoreGiacenze();
                    sincroGiacenze.SincronizzaGiacenzeProdotto(IDArticolo);
                    logger.Info("FINE sincronizzazione Giacenze");
                    #endregion

                    #region Sync Listini

                    // Sale price lists are synced before the product-specific prices.
                    logger.Info("INIZIO sincronizzazione Listini");
                    SincronizzatoreListini sincroListini = new SincronizzatoreListini();
                    sincroListini.SincronizzaListiniVenditaProdotto(IDArticolo);
                    sincroListini.SincronizzaPrezziSpecificiProdotto(IDArticolo);
                    logger.Info("FINE sincronizzazione Listini");

                    #endregion

                    // Missing image files are reported only after everything else has been sent.
                    // The product is therefore up to date on the store even though the request
                    // fails. Paths are joined with ", ": a.jpg and b.jpg give "a.jpg, b.jpg".
                    if (NotFoundFiles.Count > 0)
                    {
                        string str = NotFoundFiles.Aggregate((percorso1, percorso2) => percorso1 + ", " + percorso2);
                        throw new BusinessLogic.SynchException(string.Format("Il prodotto è stato sincronizzato, ma non sono state trovate le seguenti immagini: {0}", str));
                    }
                    #endregion
                }
                #endregion
                #region DatoAggiuntivo trovato in tipi_aggiornamento_web
                else if (idTipoDato == 7) // Categoria
                {
                    // Category branch: ensures the category whose local id is in Codice1 and its
                    // association key. Both flags are true here, while the product branch uses
                    // fetching = false for its related entities.
                    bool EnsureAssociation = true;
                    bool fetching = true;

                    CategoryDal categoryDal = new CategoryDal(host, apiKey);

                    RepositoryCategory repCategorie = new RepositoryCategory(connString, host, apiKey, homeCategoryId);
                    try
                    {
                        logger.Info("INIZIO sincronizzazione Categoria");
                        repCategorie.EnsureAssociationCategory(int.Parse(AggWeb.Codice1), EnsureAssociation, fetching);
                        logger.Info("FINE sincronizzazione Categoria");
                    }
                    catch (BusinessLogic.SynchException) { throw; }
                    catch (Exception ex) { throw new BusinessLogic.SynchException("Errore durante la sincronizzazione della categoria", ex); }

                }
                else if (idTipoDato == 5) // DatoAggiuntivo
                {
                    // Additional-data branch: syncs the record identified by Codice1, with both
                    // synchronizer flags true. Every failure, even a SynchException, is wrapped in
                    // a new SynchException.
                    try
                    {
                        SincronizzatoreDatiAggiuntivi sincro = new SincronizzatoreDatiAggiuntivi(true, true);
                        logger.Info("INIZIO sincronizzazione Dati Aggiuntivi");
                        sincro.SincronizzaAnagraficaDatiAggiuntivi(int.Parse(AggWeb.Codice1));
                        logger.Info("FINE sincronizzazione Dati Aggiuntivi");
                    }
                    catch (Exception ex) { throw new BusinessLogic.SynchException("Errore durante la sincronizzazione dei dati aggiuntivi", ex); }
                }
                else if (idTipoDato == 10)
                {
                    //GruppoVarianteWeb
                    int idGruppo = int.Parse(AggWeb.Codice1);
                    // Option-group branch: ensures the group from Codice1 and then every value of
                    // that group, in that order. Neither call is wrapped, so repository exceptions
                    // reach the caller unchanged.
                    bool EnsureAssociation = true;
                    bool fetching = true;
                    logger.Info("INIZIO sincronizzazione Gruppo Varianti");
                    RepositoryOption repOption = new RepositoryOption(Program.ConnectionString, Program.Host, Program.APIKey, EnsureAssociation, fetching);
                    repOption.ensureWebOption(idGruppo, null);
                    logger.Info("FINE sincronizzazione Gruppo Varianti");
                    logger.Info("INIZIO sincronizzazione Valore Varianti del Gruppo");
                    RepositoryOptionValue repOptionValue = new RepositoryOptionValue(Program.ConnectionString, Program.Host, Program.APIKey, EnsureAssociation, fetching);
                    repOptionValue.ensureWebOptionValueForOptionGroup(idGruppo);
                    logger.Info("FINE sincronizzazione Valore Varianti del Gruppo");
                }
                else if (idTipoDato == 11)
                {
                    //Valore Variante WEB
                    int idValoreVariante = int.Parse(AggWeb.Codice1);
                    // Option-value branch: ensures the single value from Codice1, passing null as
                    // the second argument, with no try block.
                    bool EnsureAssociation = true;
                    bool fetching = true;

                    logger.Info("INIZIO sincronizzazione Valore Variante");
                    RepositoryOptionValue repOptionValue = new RepositoryOptionValue(Program.ConnectionString, Program.Host, Program.APIKey, EnsureAssociation, fetching);
                    repOptionValue.ensureWebOptionValue(idValoreVariante, null);
                    logger.Info("FINE sincronizzazione Valore Variante");
                }
                else if (idTipoDato == 13)
                {
                    #region Destinazione
                    // Destination branch. Codice2 is the local customer and Codice1 the
                    // destination. The Clienti_CreaUnClientePerDestinazione setting chooses
                    // between attaching the address to the customer's single remote account and
                    // creating a separate remote customer for each destination.
                    bool Clienti_CreaUnClientePerDestinazione = false;
                    if (ConfigurationManager.AppSettings["Clienti_CreaUnClientePerDestinazione"] != null)
                        Clienti_CreaUnClientePerDestinazione = Convert.ToBoolean(ConfigurationManager.AppSettings["Clienti_CreaUnClientePerDestinazione"]);

                    CustomerDal customerDal = new CustomerDal(host, apiKey);
                    RepositoryCustomer repositoryCustomer = new RepositoryCustomer(Program.ConnectionString, Program.Host, Program.APIKey);
                    RepositoryDestinazioni repositoryDestinazioni = new RepositoryDestinazioni(Program.ConnectionString, Program.Host, Program.APIKey);

                    // recuperiamo le informazioni dal database
                    Prestashop.Net.Api.Model.Customer customerInfo = null;
                    try
                    {
                        logger.Info("INIZIO recupero dati CLIENTE da database");
                        // Loads the local customer that owns the destination. Customer fields feed
                        // both the per-destination customer and the group association at the end.
                        customerInfo = repositoryCustomer.GetBy(AggWeb.Codice2);
                        logger.Info("FINE recupero dati CLIENTE da database");
                    }
                    catch (BusinessLogic.SynchException) { throw; }
                    catch (Exception ex) { throw new BusinessLogic.SynchException("Errore durante il recupero del CLIENTE dal database", ex); }

                    int? DestinationRemoteId = null;
                    try
                    {
                        logger.Info("INIZIO recupero Association Key DESTINAZIONE");
                        // A null or 0 destination key means the address was never created
                        // remotely.
                        DestinationRemoteId = repositoryDestinazioni.GetAssociationKey(int.Parse(AggWeb.Codice1));
                        logger.Info("FINE recupero Association Key DESTINAZIONE");
                    }
                    catch (Exception ex) { throw new BusinessLogic.SynchException("Errore durante il recupero della chiave, relativa alla DESTINAZIONE, di Prestashop dal database", ex); }

                    // se non c'è l'association key nella tabella 'tabAssociationKeys' la destinazione non esiste
                    bool addDestinazioneFlag = (DestinationRemoteId == null || DestinationRemoteId.Value == 0);

                    // Quindi recupero il CustomerRemoteId:
                    int customerRemoteId = repositoryCustomer.GetAssociationKey(customerInfo.Id.Value);

                    // se il customerRemoteId è  -1 allora PrestaShop non ha restituito il CLIENTE che dovevo creare, quindi lancio un'eccezione
                    if (customerRemoteId == -1 && !Clienti_CreaUnClientePerDestinazione)
                    {
                        // GetAssociationKey returned -1, so the owning customer has no remote
                        // account. That is fatal only in shared mode; in per-destination mode a
                        // new customer is created below and the missing key does not matter.
                        logger.Error("Non ho reperito il cliente per la destinazione che devo creare di ID " + AggWeb.Codice1);
                        throw new BusinessLogic.SynchException("Non ho reperito il cliente per la destinazione che devo creare di ID " + AggWeb.Codice1);
                    }

                    PrestaSharp.Entities.customer customerToUpdate = null;

                    //
                    // Eseguo ora operazioni di aggiornamento differenti
                    //

                    // se non esiste su PrestaShop lo creo
                    if (addDestinazioneFlag)
                    {
                        // Same retry scheme as product creation: up to three attempts, retrying
                        // only on a closed connection and rethrowing other ApplicationExceptions.
                        // In shared mode the owning remote customer is fetched once before the
                        // loop for the later group step.
                        logger.Info("INIZIO creazione DESTINAZIONE in PrestaShop");
                        bool objectCreated = false;
                        int attempts = 1;
                        global::System.ApplicationException exceptionAttemps = null;
                        // recuperiamo il customer da aggiornare associandolo alla destinazione/address
                        if (!Clienti_CreaUnClientePerDestinazione)
                            customerToUpdate = customerFactory.Get(customerRemoteId);
                        while (!objectCreated && attempts <= 3)
                        {
                            try
                            {
                                logger.Info("TENTATIVO " + attempts);
                                // se il flag per inserire un customer per ogni destinazione è attivo, allora dobbiamo creare un customer
                                // all'interno di prestashop
                                if (Clienti_CreaUnClientePerDestinazione)
                                {
                                    // Per-destination mode builds a new remote customer. Profile
                                    // data comes from the local customer, while the email and
                                    // company come from the destination whose id equals Codice1,
                                    // found among the customer's destinations. If none matches,
                                    // the email stays null and the invalid-email check below
                                    // throws. The password is random, and the last name falls back
                                    // to the first name when blank.
                                    SincronizzatoreDestinazioni sd = new SincronizzatoreDestinazioni();
                                    PrestaSharp.Entities.customer nuovoCliente = new PrestaSharp.Entities.customer();
                                    // assegnamo come data di creazione del CLIENTE quella attuale
                                    nuovoCliente.date_add = Prestashop.Net.Api.Helper.SerializationHelper.DateToString(DateTime.Now);
                                    //Nasce come lista perchè si tiene tutte le destinazioni tanto 
                                    //che ritorno solo la prima destinazione perhè devo essercela
                                    List<address> destinazioni = repositoryDestinazioni.GetDestinazioni(customerInfo, 0, false);
                                    address destinazione = null;
                                    if (destinazioni != null && destinazioni.Count > 0)
                                    {
                                        foreach (var item in destinazioni)
                                        {
                                            if (item.id == Convert.ToInt32(AggWeb.Codice1))
                                            {
                                                destinazione = item;
                                                break;
                                            }
                                        }

                                    }
                                    if (customerInfo.Birthday != null)
                                        nuovoCliente.birthday = customerInfo.Birthday.Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
                                    if (destinazione != null)
                                        nuovoCliente.email = destinazione.webUserName; 
                                    if (customerInfo.FirstName != null)
                                        nuovoCliente.firstname = customerInfo.FirstName;
                                    if (customerInfo.LastName != null && customerInfo.LastName.Trim() != "")
                                        nuovoCliente.lastname = customerInfo.LastName;
                                    else
                                        nuovoCliente.lastname = customerInfo.FirstName;

                                    int isCustomerActive = Convert.ToInt32(customerInfo.IsActive);
                                    nuovoCliente.active = isCustomerActive;
                                    if (customerInfo.Note != null)
                                        nuovoCliente.note = customerInfo.Note.Trim();

                                    int genderId = customerInfo.GenderId;
                                    nuovoCliente.id_gender = customerInfo.GenderId == null ? (long?)null : Convert.ToInt64(customerInfo.GenderId);
                                    if (customerInfo.Siret != null)
                                        nuovoCliente.siret = customerInfo.Siret;

                                    nuovoCliente.passwd = StringHelper.GetRandomString(8, 8, '_');
                                    // The email must be non-empty and contain '@'. Otherwise the
                                    // sync stops before anything is created remotely.
                                    if ((nuovoCliente.email == null) || (nuovoCliente.email.Equals("")) || (!nuovoCliente.email.Contains<char>('@')))
                                        throw new SynchException("CLIENTE " + customerInfo.FirstName + " " + customerInfo.LastName + " con ID: " + customerInfo.Id + ", non sincronizzabile - email non valida.");
                                    if(destinazione!=null && destinazione.company!=null)
                                        nuovoCliente.company = destinazione.company;
                                    // The new remote customer is created, and then
                                    // SincronizzatoreDestinazioni.Aggiungi is called with the
                                    // destination id, the local customer and the new remote id.
                                    // The local customer's association key is then set to the new
                                    // remote customer, and the customer is re-read for the group
                                    // step.
                                    nuovoCliente = customerFactory.Add(nuovoCliente);
                                    customerRemoteId = System.Convert.ToInt32(nuovoCliente.id.Value);
                                    sd.Aggiungi(System.Convert.ToInt32(AggWeb.Codice1), customerInfo, customerRemoteId);
                                    repositoryCustomer.SetAssociationKey(customerInfo.Id.Value, customerRemoteId);
                                    customerToUpdate = customerFactory.Get(customerRemoteId);

                                }
                                else
                                {
                                    // In shared mode the destination is synced against the
                                    // existing remote customer, limited to the destination id from
                                    // Codice1.
                                    SincronizzatoreDestinazioni sd = new SincronizzatoreDestinazioni();
                                    sd.SincronizzaDestinazioniCliente(customerInfo, customerRemoteId, System.Convert.ToInt32(AggWeb.Codice1), null, false);
                                }
                                objectCreated = true;
                            }
                            catch (global::System.ApplicationException ex)
                            {
                                if (!ex.Message.StartsWith("Connessione sottostante chiusa:") && !ex.Message.StartsWith("The underlying connection was closed:"))
                                {
                                    logger.Info("TENTATIVO " + attempts + " FALLITO");
                                    throw;
                                }
                                exceptionAttemps = ex;
                            }
                            finally
                            {
                                attempts++;
                            }
                        }

                        if (!objectCreated)
                            throw new BusinessLogic.SynchException("Non è stato possibile comunicare con il server di PrestaShop per aggiungere il CLIENTE.", exceptionAttemps);

                        logger.Info("FINE creazione DESTINAZIONE in PrestaShop");
                    }
                    else
                    {
                        // Update path: the destination is synced again, then its remote address is
                        // read to find the owning customer. If the address comes back null,
                        // customerToUpdate stays null and the group step below fails inside its
                        // try and is only logged.
                        logger.Info("INIZIO aggiornamento DESTINAZIONE in PrestaShop");
                        SincronizzatoreDestinazioni sd = new SincronizzatoreDestinazioni();
                        sd.SincronizzaDestinazioniCliente(customerInfo, customerRemoteId, System.Convert.ToInt32(AggWeb.Codice1), null, false);
                        Prestashop.Net.Api.Model.Address indirizzo = new AddressDal(Program.Host, Program.APIKey).Get(DestinationRemoteId.Value);
                        if (indirizzo != null)
                            customerToUpdate = customerFactory.Get(indirizzo.CustomerId);
                        logger.Info("FINE aggiornamento DESTINAZIONE in PrestaShop");
                    }

                    // Il gruppo di riferimento va sempre agganciato a partire dal cliente, per evitare incongruenze tra clienti e destinazioni
                    if (customerInfo.DefaultGroupId > 0)
                    {
                        // Adds the customer's default price-list group to the remote customer. The
                        // group is found through the ListinoVendita association key. If that key
                        // is missing, the local price list is looked up among all sale price lists
                        // and created remotely first. In both cases the group is added only when
                        // the customer does not already list it, and failures are only logged.
                        int? idGruppoRemoteId = new AssociationKeyRepository(Program.ConnectionString).GetRemoteIdBy(customerInfo.DefaultGroupId, "ListinoVendita");
                        if (idGruppoRemoteId != null)
                        {
                            try
                            {
                                CustomerFactory customerFactory1 = new CustomerFactory(Program.Host, Program.APIKey, string.Empty);
                                // se questa association key è già stata inserita esco
                                if ((customerToUpdate.associations.groups == null || customerToUpdate.associations.groups.Count == 0) || !customerToUpdate.associations.groups.Any(g => g.id == idGruppoRemoteId))
                                {
                                    // Se non c'è la associations key
                                    // inserisco il gruppo del listino cliente e aggiorno il cliente su prestashop
                                    PrestaSharp.Entities.AuxEntities.group newGroup = new PrestaSharp.Entities.AuxEntities.group();
                                    newGroup.id = idGruppoRemoteId.Value;
                                    customerToUpdate.associations.groups.Add(newGroup);
                                    customerFactory1.Update(customerToUpdate);
                                }
                            }
                            catch (Exception ex)
                            {
                                logger.Error("SincronizzatoreListini -> Aggiorna, errore:\n" + ex.Message);
                            }
                        }
                        else
                        {
                            SincronizzatoreListini sincro = new SincronizzatoreListini();
                            List<RepositoryPrezziVendita.Listino> listini = RepositoryPrezziVendita.GetListiniVendita();
                            RepositoryPrezziVendita.Listino listino = null;
                            try
                            {
                                // First throws InvalidOperationException when no price list has
                                // the customer's default group id. The empty catch turns that into
                                // listino = null, and the group step is skipped.
                                listino = listini.Where(l => l.localId == customerInfo.DefaultGroupId).First();
                            }
                            catch (Exception)
                            {

                            }
                            if (listino != null)
                            {
                                // The price list is created remotely, and its returned id, cast to
                                // int?, becomes the group id to attach.
                                idGruppoRemoteId = (int?)sincro.Add(listino);
                                if (idGruppoRemoteId != null)
                                {
                                    try
                                    {
                                        CustomerFactory customerFactory1 = new CustomerFactory(Program.Host, Program.APIKey, string.Empty);
                                        // se questa association key è già stata inserita esco
                                        if ((customerToUpdate.associations.groups == null || customerToUpdate.associations.groups.Count == 0) || !customerToUpdate.associations.groups.Any(g => g.id == idGruppoRemoteId))
                                        {
                                            // Se non c'è la associations key
                                            // inserisco il gruppo del listino cliente e aggiorno il cliente su prestashop
                                            PrestaSharp.Entities.AuxEntities.group newGroup = new PrestaSharp.Entities.AuxEntities.group();
                                            newGroup.id = idGruppoRemoteId.Value;
                                            customerToUpdate.associations.groups.Add(newGroup);
                                            customerFactory1.Update(customerToUpdate);
                                        }
                                    }
                                    catch (Exception ex)
                                    {
                                        logger.Error("SincronizzatoreListini -> Aggiorna, errore:\n" + ex.Message);
                                    }
                                }
                            }
                        }
                    }
                    Program.SyncOccured();
                    #endregion
                }
                else if (idTipoDato == 12)
                {
                    #region Cliente

                    // Customer branch, keyed by Codice1. It creates or updates the remote
                    // customer, resyncs all the customer's destinations, and then attaches the
                    // default price-list group.
                    bool Clienti_CreaUnClientePerDestinazione = false;
                    if (ConfigurationManager.AppSettings["Clienti_CreaUnClientePerDestinazione"] != null)
                        Clienti_CreaUnClientePerDestinazione = Convert.ToBoolean(ConfigurationManager.AppSettings["Clienti_CreaUnClientePerDestinazione"]);

                    //
                    // inizializzo alcune variabili
                    //
                    CustomerDal customerDal = new CustomerDal(host, apiKey);
                    RepositoryCustomer repositoryCustomer = new RepositoryCustomer(Program.ConnectionString, Program.Host, Program.APIKey);

                    // recuperiamo le informazioni dal database
                    Prestashop.Net.Api.Model.Customer customerInfo = null;
                    try
                    {
                        logger.Info("INIZIO recupero dati CLIENTE da database");
                        // GetBy reads the local customer. An existing SynchException is passed on
                        // as is, and other errors are wrapped.
                        customerInfo = repositoryCustomer.GetBy(AggWeb.Codice1);
                        logger.Info("FINE recupero dati CLIENTE da database");
                    }
                    catch (BusinessLogic.SynchException) { throw; }
                    catch (Exception ex) { throw new BusinessLogic.SynchException("Errore durante il recupero del CLIENTE dal database", ex); }

                    //
                    // Ora recuperiamo la chiave di Prestashop dal database usando una particolare chiave nella tabella 'tabAssociationKeys'
                    //
                    int? remoteId = null;
                    try
                    {
                        logger.Info("INIZIO recupero Association Key CLIENTE");
                        remoteId = repositoryCustomer.GetAssociationKey(int.Parse(AggWeb.Codice1));
                        logger.Info("FINE recupero Association Key CLIENTE");
                    }
                    catch (Exception ex) { throw new BusinessLogic.SynchException("Errore durante il recupero della chiave, relativa al CLIENTE, di Prestashop dal database", ex); }

                    // se l'id di PrestaShop è -1 allora non c'è l'association key nella tabella 'tabAssociationKeys' e quindi il cliente non esiste
                    bool addCustomerFlag = (remoteId == null || remoteId.Value == -1);

                    // For customers the "no key" marker is -1 or null, not 0 as in the product and
                    // destination branches.
                    PrestaSharp.Entities.customer customerToUpdate = null;

                    // Ok, se non esiste lo creo ad hoc
                    if (addCustomerFlag)
                    {
                        // A new customer gets the current time as creation date, the shared field
                        // mapping, and a random password, since MappaDatiCliente never sets
                        // passwd. The email check then stops the creation before any remote call.
                        customerToUpdate = new PrestaSharp.Entities.customer();

                        customerToUpdate.date_add = Prestashop.Net.Api.Helper.SerializationHelper.DateToString(DateTime.Now);

                        MappaDatiCliente(customerInfo, customerToUpdate);

                        if (string.IsNullOrEmpty(customerToUpdate.passwd))
                            customerToUpdate.passwd = StringHelper.GetRandomString(8, 8, '_');

                        if ((customerToUpdate.email == null) || (customerToUpdate.email.Equals("")) || (!customerToUpdate.email.Contains<char>('@')))
                            throw new SynchException("CLIENTE " + customerInfo.FirstName + " " + customerInfo.LastName + " con ID: " + customerInfo.Id + ", non sincronizzabile - email non valida.");
                        

                        logger.Info("INIZIO creazione CLIENTE in PrestaShop");
                        bool customerCreated = false;
                        int attempts = 1;
                        global::System.ApplicationException exceptionAttemps = null;

                        // Same three-attempt loop on closed connections as for products. Any other
                        // ApplicationException is logged and rethrown after the first failure.
                        while (!customerCreated && attempts <= 3)
                        {
                            try
                            {
                                logger.Info("TENTATIVO " + attempts);
                                customerToUpdate = customerFactory.Add(customerToUpdate);
                                customerCreated = true;
                            }
                            catch (global::System.ApplicationException ex)
                            {
                                if (!ex.Message.StartsWith("Connessione sottostante chiusa:") && !ex.Message.StartsWith("The underlying connection was closed:"))
                                {
                                    logger.Info("TENTATIVO " + attempts + " FALLITO");
                                    throw;
                                }
                                exceptionAttemps = ex;
                            }
                            finally
                            {
                                attempts++;
                            }
                        }

                        if (!customerCreated)
                            throw new BusinessLogic.SynchException("Non è stato possibile comunicare con il server di PrestaShop per aggiungere il CLIENTE.", exceptionAttemps);

                        logger.Info("FINE creazione CLIENTE in PrestaShop");
                        // The returned id must be positive. It is saved as the local customer's
                        // association key so that later runs take the update path.
                        if (customerToUpdate != null && customerToUpdate.id != null && customerToUpdate.id > 0)
                        {
                            remoteId = System.Convert.ToInt32(customerToUpdate.id.Value);
                            repositoryCustomer.SetAssociationKey(customerInfo.Id.Value, System.Convert.ToInt32(customerToUpdate.id.Value));
                        }
                        else
                        {
                            throw new BusinessLogic.SynchException("Si è verificato un errore durante l'inserimento del CLIENTE.");
                        }
                    }
                    else
                    {
                        //
                        // recuperiamo un'istanza del customer
                        //
                        logger.Info("INIZIO recupero informazioni CLIENTE da PrestaShop");
                        // Existing customer: the remote record is fetched, overwritten with the
                        // mapped local fields and sent back. The password and any fields the
                        // mapping does not touch keep their remote values.
                        customerToUpdate = customerFactory.Get(remoteId.Value);
                        logger.Info("FINE recupero informazioni CLIENTE da PrestaShop");

                        // se non ho recuperato il customer lancio un'eccezione 
                        if (customerToUpdate == null)
                        {
                            logger.Error("PrestaShop non ha restituito i dati del CLIENTE");
                            throw new BusinessLogic.SynchException("Non è stato possibile recuperare i dati del CLIENTE da aggiornare da Prestashop");
                        }

                        MappaDatiCliente(customerInfo, customerToUpdate);

                        logger.Info("INIZIO aggiornamento CLIENTE in PrestaShop");
                        customerFactory.Update(customerToUpdate);
                        logger.Info("FINE aggiornamento CLIENTE in PrestaShop");
                    }
                    //SE ASSOCIA DELLE DESTINAZIONI AL CLIENTE LE AGGIORNA CON LE RELATIVE RELAZIONI!!!
                    SincronizzatoreDestinazioni sd = new SincronizzatoreDestinazioni();
                    // Destinations are synced for both new and updated customers. No single
                    // destination is named, so the connection string is passed instead.
                    sd.SincronizzaDestinazioniCliente(customerInfo, (int)customerToUpdate.id, null, connString, false);

                    //
                    // adesso dobbiamo verificare che il gruppo di cui fa innanzitutto parte il cliente sia presente su PrestaShop
                    //
                    if (customerInfo.DefaultGroupId > 0)
                    {
                        // Same group logic as the destination branch. The customer's default
                        // price-list group is taken from its ListinoVendita key or created from
                        // the local price list, added only when absent, with failures only logged.
                        AssociationKeyRepository repKeys = new AssociationKeyRepository(Program.ConnectionString);
                        int? idGruppoRemoteId = repKeys.GetRemoteIdBy(customerInfo.DefaultGroupId, "ListinoVendita");
                        if (idGruppoRemoteId != null)
                        {
                            try
                            {
                                CustomerFactory customerFactory1 = new CustomerFactory(Program.Host, Program.APIKey, string.Empty);
                                // se questa association key è già stata inserita esco
                                if ((customerToUpdate.associations.groups == null || customerToUpdate.associations.groups.Count == 0) || !customerToUpdate.associations.groups.Any(g => g.id == idGruppoRemoteId))
                                {
                                    // Se non c'è la associations key
                                    // inserisco il gruppo del listino cliente e aggiorno il cliente su prestashop
                                    PrestaSharp.Entities.AuxEntities.group newGroup = new PrestaSharp.Entities.AuxEntities.group();
                                    newGroup.id = idGruppoRemoteId.Value;
                                    customerToUpdate.associations.groups.Add(newGroup);
                                    customerFactory1.Update(customerToUpdate);
                                }
                            }
                            catch (Exception ex)
                            {
                                logger.Error("SincronizzatoreListini -> Aggiorna, errore:\n" + ex.Message);
                            }
                        }
                        else
                        {
                            SincronizzatoreListini sincro = new SincronizzatoreListini();
                            List<RepositoryPrezziVendita.Listino> listini = RepositoryPrezziVendita.GetListiniVendita();
                            RepositoryPrezziVendita.Listino listino = null;
                            try
                            {
                                listino = listini.Where(l => l.localId == customerInfo.DefaultGroupId).First();
                            }
                            catch (Exception)
                            {

                            }
                            if (listino != null)
                            {
                                idGruppoRemoteId = (int?)sincro.Add(listino);
                                if (idGruppoRemoteId != null)
                                {
                                    try
                                    {
                                        CustomerFactory customerFactory1 = new CustomerFactory(Program.Host, Program.APIKey, string.Empty);
                                        // se questa association key è già stata inserita esco
                                        if ((customerToUpdate.associations.groups == null || customerToUpdate.associations.groups.Count == 0) || !customerToUpdate.associations.groups.Any(g => g.id == idGruppoRemoteId))
                                        {
                                            // Se non c'è la associations key
                                            // inserisco il gruppo del listino cliente e aggiorno il cliente su prestashop
                                            PrestaSharp.Entities.AuxEntities.group newGroup = new PrestaSharp.Entities.AuxEntities.group();
                                            newGroup.id = idGruppoRemoteId.Value;
                                            customerToUpdate.associations.groups.Add(newGroup);
                                            customerFactory1.Update(customerToUpdate);
                                        }
                                    }
                                    catch (Exception ex)
                                    {
                                        logger.Error("SincronizzatoreListini -> Aggiorna, errore:\n" + ex.Message);
                                    }
                                }
                            }
                        }
                    }
                    #endregion
                    Program.SyncOccured();
                }
                #endregion
                #region Else
                else
                {
                    // Any other data type under operation 1 is rejected.
                    errore = true;
                    logger.Warn("Tipo di dato non supportato: " + idTipoDato);
                    throw new BusinessLogic.SynchException("Tipo di dato non supportato: " + idTipoDato);
                }
                #endregion
            }
            #endregion
            #region Operazione di Cancellazione
            else if (TipoOperazione == 2)
            {
                #region Prodotto
                // Product delete: the product is removed from the store only when a positive key
                // exists, and then its articoli key is deleted. Without a key a console line is
                // written and the method still returns true. The key lookup itself is not in a
                // try.
                if (idTipoDato == 1)
                {
                    ProductDal productDal = new ProductDal(host, apiKey);
                    RepositoryProduct repositoryProduct = new RepositoryProduct(connString, host, apiKey, homeCategoryId);
                    int remoteId = 0;


                    logger.Info("INIZIO recupero Association Key Prodotto");
                    remoteId = repositoryProduct.GetAssociationKey(int.Parse(AggWeb.Codice2));
                    logger.Info("FINE recupero Association Key Prodotto");

                    ProductDal productDalDelete = new ProductDal(host, apiKey);
                    
                    if (remoteId > 0)
                    {
                        // cancelliamo l'articolo da prestashop
                        try
                        {
                            logger.Info("INIZIO eliminazione Prodotto da PrestaShop");
                            productDalDelete.Delete(remoteId);
                            Program.SyncOccured();
                            logger.Info("FINE eliminazione Prodotto da PrestaShop");
                        }
                        catch (Exception e) { throw new BusinessLogic.SynchException("Errore durante l'eliminazione del prodotto da Prestashop.", e); }

                        // Una volta rimosso da Prestashop cancelliamo anche la chiave di Prestashop dal DB
                        AssociationKeyRepository ak = new AssociationKeyRepository(connString);
                        try
                        {
                            logger.Info("INIZIO eliminazione Association Key del Prodotto");
                            ak.removeAssociationKey(int.Parse(AggWeb.Codice2), "articoli");
                            logger.Info("FINE eliminazione Association Key del Prodotto");
                        }
                        catch (Exception e) { throw new BusinessLogic.SynchException("Errore durante l'eliminazione dell'association key", e); }
                    }
                    else
                    {
                        Console.WriteLine("Richiesta di cancellazione prodotto: " + AggWeb.Codice2 + " non valida");
                    }
                }
                #endregion
                #region Categoria
                else if (idTipoDato == 7)
                {
                    // Category delete: the categorie key is looked up for Codice1. Without a key
                    // nothing is deleted and the request still succeeds. Otherwise the remote
                    // category is deleted first and then the key.
                    AssociationKeyRepository repositoryAssociation = new AssociationKeyRepository(connString);
                    Prestashop.Net.Api.Model.Category categoria = new Prestashop.Net.Api.Model.Category();

                    try
                    {
                        logger.Info("INIZIO recupero Association Key della Categoria");
                        categoria.Id = repositoryAssociation.GetRemoteIdBy(int.Parse(AggWeb.Codice1), "categorie");
                        logger.Info("FINE recupero Association Key della Categoria");
                    }
                    catch (Exception ex) { throw new BusinessLogic.SynchException("Errore durante il recupero dell'association key", ex); }

                    CategoryDal categoryDal = new CategoryDal(host, apiKey);

                    if (categoria.Id != null)
                    {
                        // elimino da prestashop
                        try
                        {
                            logger.Info("INIZIO eliminazione Categoria da PrestaShop");
                            categoryDal.Delete(System.Convert.ToInt32(categoria.Id));
                            Program.SyncOccured();
                            logger.Info("FINE eliminazione Categoria da PrestaShop");
                        }
                        catch (Exception e) { throw new BusinessLogic.SynchException("Errore durante l'eliminazione della categoria da Prestashop", e); }

                        // elimino l'esuivalente dal db
                        try
                        {
                            logger.Info("INIZIO eliminazione Association Key della Categoria");
                            repositoryAssociation.removeAssociationKey(int.Parse(AggWeb.Codice1), "categorie");
                            logger.Info("FINE eliminazione Association Key della Categoria");
                        }
                        catch (Exception e) { throw new BusinessLogic.SynchException("Errore durante l'eliminazione dell' association key", e); }
                    }
                }
                #endregion
                #region Destinazione
                else if (idTipoDato == 13)
                {
                    // Destination delete, split by the same per-destination setting used when
                    // destinations are created.
                    bool Clienti_CreaUnClientePerDestinazione = false;
                    if (ConfigurationManager.AppSettings["Clienti_CreaUnClientePerDestinazione"] != null)
                        Clienti_CreaUnClientePerDestinazione = Convert.ToBoolean(ConfigurationManager.AppSettings["Clienti_CreaUnClientePerDestinazione"]);

                    RepositoryCustomer repc = new RepositoryCustomer(Program.ConnectionString, Program.Host, Program.APIKey);
                    Prestashop.Net.Api.Model.Customer customer = repc.GetBy(AggWeb.Codice2);

                    RepositoryDestinazioni repd = new RepositoryDestinazioni(Program.ConnectionString, Program.Host, Program.APIKey);

                    if (!Clienti_CreaUnClientePerDestinazione)
                    {
                        #region 13 Senza Clienti_CreaUnClientePerDestinazione
                        // recuperiamo la chiave di prestashop dal db
                        AssociationKeyRepository repositoryAssociation = new AssociationKeyRepository(connString);
                        // Shared mode: only the remote address and its addresses key are removed,
                        // and only when the key exists. Otherwise a warning is logged and the
                        // request succeeds.
                        int? remoteId = repositoryAssociation.GetRemoteIdBy(System.Convert.ToInt32(AggWeb.Codice1), "addresses");

                        // se il record esiste alloro procediamo con l'eliminazione
                        try
                        {
                            if (remoteId.HasValue)
                            {
                            logger.Info("INIZIO eliminazione della DESTINAZIONE");
                            AddressDal addressDal = new AddressDal(Program.Host, Program.APIKey);
                            addressDal.Delete(remoteId.Value);
                            repositoryAssociation.removeAssociationKey(System.Convert.ToInt32(AggWeb.Codice1), "addresses");
                            logger.Info("FINE eliminazione della DESTINAZIONE");
                            }
                            else
                            {
                                logger.Warn("E' stata richiesta l'eliminazione della ");
                            }
                        }
                        catch (Exception e) { throw new BusinessLogic.SynchException("Errore durante l'eliminazione della DESTINAZIONE", e); }
                        #endregion
                    }
                    else
                    {
                        #region 13 Con Clienti_CreaUnClientePerDestinazione
                        // Per-destination mode uses the local row count. 0 means the destination
                        // row no longer exists in tabDestinazioni, so the address and its
                        // dedicated customer are both deleted. Any other count, for example 1,
                        // means the row is still there, and the customer is only deactivated.
                        int tabCliDel = isDestinazioneEliminata(AggWeb.Codice1);
                        if (tabCliDel == 0)
                        {
                            // recuperiamo la chiave di prestashop dal db
                            AssociationKeyRepository repositoryAssociation = new AssociationKeyRepository(connString);
                            int? _RemoteId = repositoryAssociation.GetRemoteIdBy(System.Convert.ToInt32(AggWeb.Codice1), "addresses");
                            if (!_RemoteId.HasValue)
                            {
                                logger.Warn("La DESTINAZIONE " + AggWeb.Codice1 + " non è presente su PrestaShop");
                                // A destination with no addresses key was never pushed to the
                                // store, so the delete succeeds without any remote call.
                                return true;
                            }
                            int remoteId = _RemoteId.Value;
                            AddressDal addressDal = new AddressDal(Program.Host, Program.APIKey);
                            Prestashop.Net.Api.Model.Address destinazione = null;
                            // recuperiamo la destinazione da eliminare, il cui ID è "Codice1"
                            try
                            {
                                logger.Info("INIZIO eliminazione della DESTINAZIONE");
                                // The address is read before deletion because its CustomerId is
                                // needed afterwards to delete the dedicated customer.
                                destinazione = addressDal.Get(remoteId);
                                addressDal.Delete(remoteId);
                                repositoryAssociation.removeAssociationKey(System.Convert.ToInt32(AggWeb.Codice1), "addresses");
                                logger.Info("FINE eliminazione della DESTINAZIONE");
                            }
                            catch (Exception e) { throw new BusinessLogic.SynchException("Errore durante l'eliminazione su Prestashop della destinazione con id  " + remoteId, e); }
                            int customerRemoteId = destinazione.CustomerId;
                            try
                            {
                                logger.Info("INIZIO eliminazione del CLIENTE");
                                PrestaSharp.Factories.CustomerFactory customerDal = new PrestaSharp.Factories.CustomerFactory(Program.Host, Program.APIKey, string.Empty);
                                customerDal.Delete(customerRemoteId);
                                // This customer key is removed by type and remote customer id,
                                // while other deletions in this class remove keys by local id.
                                repositoryAssociation.RemoveAssociationKey("customer", customerRemoteId);
                                logger.Info("FINE eliminazione del CLIENTE");
                            }
                            catch (Exception e) { throw new BusinessLogic.SynchException("Errore durante l'eliminazione del cliente su Prestashop con id " + customerRemoteId, e); }
                        }
                        else
                        {
                            // recuperiamo la chiave di prestashop dal db
                            AssociationKeyRepository repositoryAssociation = new AssociationKeyRepository(connString);
                            int? _RemoteId = repositoryAssociation.GetRemoteIdBy(System.Convert.ToInt32(AggWeb.Codice1), "addresses");
                            if (!_RemoteId.HasValue)
                            {
                                logger.Warn("La DESTINAZIONE " + AggWeb.Codice1 + " non è presente su PrestaShop");
                                return true;
                            }
                            int remoteId = _RemoteId.Value;
                            // disattiva il cliente
                            try
                            {
                                // Deactivation goes through the address to its customer, sets
                                // active to 0 and updates the customer. The address and key are
                                // left in place.
                                PrestaSharp.Factories.CustomerFactory customerFactory = new PrestaSharp.Factories.CustomerFactory(Program.Host, Program.APIKey, string.Empty);
                                PrestaSharp.Entities.customer c = customerFactory.Get(new AddressDal(Program.Host, Program.APIKey).Get(remoteId).CustomerId);
                                c.active = 0;
                                customerFactory.Update(c);
                            }
                            catch (Exception e) { throw new BusinessLogic.SynchException("Errore durante l'eliminazione su Prestashop della destinazione con id  " + remoteId, e); }
                        }
                        #endregion
                    }
                }
                #endregion
                #region Cliente
                else if (idTipoDato == 12)
                {
                    // Customer delete. A local row count of 0 means the customer is gone, so it is
                    // deleted remotely and its customer key removed. Otherwise the remote customer
                    // is only deactivated. The remote delete call is outside any try, so its
                    // errors are not wrapped.
                    RepositoryCustomer repc = new RepositoryCustomer(Program.ConnectionString, Program.Host, Program.APIKey);
                    int codice = repc.GetAssociationKey(System.Convert.ToInt32(AggWeb.Codice1));
                    int tabCliDel = isClienteEliminato(AggWeb.Codice1);
                    if (tabCliDel == 0)
                    {
                        CustomerDal customerDal = new CustomerDal(Program.Host, Program.APIKey);
                        customerDal.Delete(codice);

                        // Una volta rimosso da Prestashop cancelliamo anche la chiave di Prestashop dal DB
                        AssociationKeyRepository ak = new AssociationKeyRepository(connString);
                        try
                        {
                            logger.Info("INIZIO eliminazione Association Key del CLIENTE");
                            ak.removeAssociationKey(System.Convert.ToInt32(AggWeb.Codice1), "customer");
                            logger.Info("FINE eliminazione Association Key del CLIENTE");
                        }
                        catch (Exception e) { throw new BusinessLogic.SynchException("Errore durante l'eliminazione dell'association key", e); }
                    }
                    else
                    {
                        // non cancelliamo il cliente ma disattiviamolo
                        AssociationKeyRepository repositoryAssociation = new AssociationKeyRepository(connString);
                        int? _RemoteId = repositoryAssociation.GetRemoteIdBy(System.Convert.ToInt32(AggWeb.Codice1), "customer");
                        // If no customer key exists, reading Value throws
                        // InvalidOperationException before the try block below.
                        int remoteId = _RemoteId.Value;
                        try
                        {
                            PrestaSharp.Factories.CustomerFactory customerFactory = new PrestaSharp.Factories.CustomerFactory(Program.Host, Program.APIKey, string.Empty);
                            PrestaSharp.Entities.customer c = customerFactory.Get(remoteId);
                            c.active = 0;
                            customerFactory.Update(c);
                        }
                        catch (Exception e) { throw new BusinessLogic.SynchException("Errore durante la disabilitazione su Prestashop del customer con id " + remoteId, e); }
                    }
                }
                #endregion
                #region Else
                else
                {
                    // Any other data type under operation 2 is rejected after a console message
                    // that names the request id.
                    System.Console.WriteLine("Richiesta di aggiornamento con id " + AggWeb.Id.ToString() + " non valida: tipo di dato non supportato.");
                    throw new BusinessLogic.SynchException("Tipo di dato non supportato");
                }
                #endregion
            }
            #endregion
            #region Operazioni di Aggiornamento;tab idtipoaggiornamentoweb
            #region Tipo aggiornamento Giacenze _FOCUS_
            else if (TipoOperazione == 3 && idTipoDato == 1)
            {
                // Operation 3 supports only products. It refreshes stock for the article in
                // Codice2 and touches nothing else.
                SincronizzatoreGiacenze sincro = new SincronizzatoreGiacenze();
                logger.Info("INIZIO sincronizzazione Giacenze");
                sincro.SincronizzaGiacenzeProdotto(int.Parse(AggWeb.Codice2));
                logger.Info("FINE sincronizzazione Giacenze");
            }
            else
            {
                // Every other operation and data type pair ends here, with both numbers in the
                // message.
                errore = true;
                string messaggio = "Tipo di operazione non supportato: " + TipoOperazione + ", tipo di dato: " + idTipoDato;
                logger.Warn(messaggio);
                throw new BusinessLogic.SynchException(messaggio);
            }
            #endregion
            #endregion
            // Reached after every branch that did not throw or return early.
            return true;
        }

        #region Utility Methods


        // Restituisce quanti clienti con l'id passato esistono a database
        private int isClienteEliminato(string id)
        {
            // Counts tabClienti rows with the given id and returns that count; the delete branch
            // treats 0 as "deleted locally". The id is sent as a parameter, and null becomes
            // DBNull. The final return 0 covers the case where the reader yields no row.
            using (SqlConnection sqlConnection = new SqlConnection(connString))
            {
                sqlConnection.Open();
                using (SqlCommand cmd1 = sqlConnection.CreateCommand())
                {
                    cmd1.CommandType = System.Data.CommandType.Text;
                    cmd1.CommandText = "select count(idCLiente) from dbo.tabClienti where idCLiente=@id";
                    cmd1.Parameters.AddWithValue("@id", (object)id ?? DBNull.Value);
                    using (SqlDataReader dr1 = cmd1.ExecuteReader())
                    {
                        if (dr1.Read())
                        {
                            return Convert.ToInt32(dr1[0]);
                        }
                    }
                }
            }
            return 0;
        }

        // Restituisce quante destinazioni con l'id passato esistono a database
        private int isDestinazioneEliminata(string id)
        {
            // Same count as isClienteEliminato but on tabDestinazioni. Only the per-destination
            // delete path uses it, to choose between delete and deactivate.
            using (SqlConnection sqlConnection = new SqlConnection(connString))
            {
                sqlConnection.Open();
                using (SqlCommand cmd1 = sqlConnection.CreateCommand())
                {
                    cmd1.CommandType = System.Data.CommandType.Text;
                    cmd1.CommandText = "select count(idDestinazione) from dbo.tabDestinazioni where idDestinazione=@id";
                    cmd1.Parameters.AddWithValue("@id", (object)id ?? DBNull.Value);
                    using (SqlDataReader dr1 = cmd1.ExecuteReader())
                    {
                        if (dr1.Read())
                        {
                            return Convert.ToInt32(dr1[0]);
                        }
                    }
                }
            }
            return 0;
        }

        /// <summary>
        /// Riporta sul cliente di PrestaShop i dati del cliente locale
        /// </summary>
        private static void MappaDatiCliente(Prestashop.Net.Api.Model.Customer customerInfo, PrestaSharp.Entities.customer customerToUpdate)
        {
            // Only non-null local values overwrite birthday, email, first name, note and siret, so
            // nulls keep whatever the remote customer had. Last name, active and gender are always
            // set. A blank or whitespace LastName uses FirstName instead: LastName "  " with
            // FirstName "A" gives lastname "A". Birthday is formatted as yyyy-MM-dd with the
            // invariant culture.
            if (customerInfo.Birthday != null)
                customerToUpdate.birthday = customerInfo.Birthday.Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
            // The local web user name becomes the customer's email, which the create path then
            // checks for '@'.
            if (customerInfo.WebUsername != null)
                customerToUpdate.email = customerInfo.WebUsername;
            if (customerInfo.FirstName != null)
                customerToUpdate.firstname = customerInfo.FirstName;

            if (customerInfo.LastName != null && customerInfo.LastName.Trim() != "")
                customerToUpdate.lastname = customerInfo.LastName;
            else
                customerToUpdate.lastname = customerInfo.FirstName;

            int isCustomerActive = Convert.ToInt32(customerInfo.IsActive);
            customerToUpdate.active = isCustomerActive;
            if (customerInfo.Note != null)
                customerToUpdate.note = customerInfo.Note.Trim();

            int genderId = customerInfo.GenderId;
            customerToUpdate.id_gender = customerInfo.GenderId == null ? (long?)null : Convert.ToInt64(customerInfo.GenderId);
            if (customerInfo.Siret != null)
                customerToUpdate.siret = customerInfo.Siret;
        }

        /// <summary>
        /// Restituisce la sigla dell'unità di misura articolo
        /// </summary>
        /// <param name="productInfo"></param>
        /// <returns></returns>
        private string GetUM(Prestashop.Net.Api.Model.Product productInfo)
        {
            // Reads the article's units using productInfo.Id. A tipoUmVen of 1 returns UM, and any
            // other value returns UM2. A missing row returns null. A NULL tipoUmVen makes
            // Convert.ToInt16 throw.
            using (SqlConnection sqlConnection = new SqlConnection(connString))
            {
                sqlConnection.Open();
                using (SqlCommand cmd1 = sqlConnection.CreateCommand())
                {
                    cmd1.CommandType = System.Data.CommandType.Text;
                    cmd1.CommandText = "select UM,Um2,tipoUmVen from dbo.tabArticoli where idArticolo=@idArticolo";
                    cmd1.Parameters.AddWithValue("@idArticolo", (object)productInfo.Id ?? DBNull.Value);
                    using (SqlDataReader dr1 = cmd1.ExecuteReader())
                    {
                        if (dr1.Read())
                        {
                            string Um = dr1["UM"] as string;
                            string Um2 = dr1["UM2"] as string;
                            int tipoUmVen = Convert.ToInt16(dr1["tipoUmVen"]);
                            if (tipoUmVen == 1)
                                return Um;
                            else
                                return Um2;
                        }
                    }
                }
            }
            return null;
        }

        #endregion
    }
}
