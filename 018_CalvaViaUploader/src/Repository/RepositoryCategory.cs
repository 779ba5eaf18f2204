/*
 * Mirrors a local SQL Server category tree into PrestaShop through its web service and keeps a
 * local-to-remote id mapping for it. EnsurePresenceOfAllCategories walks the online categories
 * depth-first from the roots. For each category it checks that the stored remote key still
 * resolves, and drops and re-creates the remote category when it does not.
 * EnsureAssociationCategory does the actual write: it first resolves the parent's remote id by
 * recursion, fills a PrestaSharp category from localized stored-procedure results, then adds or
 * updates it and replaces its image. State is shared through the connection string, a single
 * CategoryFactory, the association-key repository and static Program settings and counters.
 */
using PrestaSharp.Entities;
using PrestaSharp.Entities.AuxEntities;
using language = PrestaSharp.Entities.AuxEntities.language;
using PrestaSharp.Factories;
using Prestashop.Net.Api.Dal;
using Prestashop.Net.Api.Helper;
using Prestashop.Net.Api.Model;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Threading;
using log4net;
using System.IO;
using System.Net;
using CalvaViaUploader.Helper;
using CalvaViaUploader.BusinessLogic;

namespace CalvaViaUploader.Repository
{
    /// <summary>
    /// Each public entry point opens its own short-lived SQL connections and makes blocking web
    /// service calls, pausing fifteen seconds at a time after connection or timeout failures.
    /// </summary>
    class RepositoryCategory
    {
        private static readonly log4net.ILog logger = log4net.LogManager.GetLogger(typeof(RepositoryCategory).Name);

        private string connString;
        private string host;
        private string apiKey;
        /// <summary>
        /// Fallback PrestaShop parent id, used when a category has no local parent or its parent
        /// resolves to a remote id of zero or less.
        /// </summary>
        private int homeCategoryId;
        /// <summary>
        /// Created once in the constructor and reused for every remote category read, add and
        /// update.
        /// </summary>
        private CategoryFactory categoryFactory;
        /// <summary>
        /// Stores and removes rows that map local category ids to PrestaShop ids under the entity
        /// name "categorie".
        /// </summary>
        private AssociationKeyRepository associationKey;

        public RepositoryCategory(string connString, string host, string apiKey, int homeCategoryId)
        {
            this.connString = connString;
            this.host = host;
            this.apiKey = apiKey;
            this.homeCategoryId = homeCategoryId;
            this.categoryFactory = new CategoryFactory(this.host, this.apiKey, string.Empty);
            this.associationKey = new AssociationKeyRepository(this.connString);
        }

        /// <summary>
        /// Syncs only the categories linked to the product that have no remote key yet, with both
        /// insert and update allowed. Those categories are inserted, and their already-mapped
        /// ancestors are updated by the parent recursion.
        /// </summary>
        public void ensureCategoryByProductId(int productId, string host, string apiKey)
        {
            // Ids are collected first and the connection is disposed before any web call, so no
            // reader stays open during the slow remote work.
            List<int> categorieDaAggiornare = new List<int>();

            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "select id,remoteKey from Prestashop_EnsureWebCategoriesbyProductId where idarticolo = @id ";
                    comm.CommandText = query;
                    comm.Parameters.Add("@id", SqlDbType.Int);
                    comm.Parameters["@id"].Value = productId;
                    LocalizedString name = new LocalizedString();
                    using (SqlDataReader dr = comm.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            // The check accepts both a C# null and DBNull, and a row is queued
                            // only when its remote key is missing.
                            if (dr["remoteKey"] == null || System.DBNull.Value.Equals(dr["remoteKey"]))
                            {
                                categorieDaAggiornare.Add(Convert.ToInt32(dr["id"]));
                            }
                        }
                    }
                }
            }

            bool create_if_missing = true;
            bool update_if_existing = true;
            // Each id goes through the int overload, which re-reads the full row. A SynchException
            // from one id propagates out of ForEach and stops the remaining ids.
            categorieDaAggiornare.ForEach(id =>
            {
                EnsureAssociationCategory(id, create_if_missing, update_if_existing);
            });
        }

        /// <summary>
        /// Returns the direct children of a local parent, or the root categories when id is null.
        /// Columns that are NULL leave the Category defaults in place: remoteKey null and ordine 0.
        /// </summary>
        private List<Category> GetCategoriesByLocalParent(int? id, bool onlyOnline)
        {
            List<Category> categories = new List<Category>();

            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    // The ISNULL(..., -1) on both sides lets a NULL parameter match rows whose
                    // parent is NULL. For example, id null gives -1 = -1 for root rows, and a row
                    // stored with ParentCategoryId -1 would also match. With onlyOnline, a NULL
                    // PubblicaSuEcommerce counts as not published.
                    string query = "select id, ParentCategoryId, ParentRemoteKey, description, name, Ordine, imagepath, RemoteKey, ISNULL(PubblicaSuEcommerce, CAST(0 AS BIT)) AS PubblicaSuEcommerce from [Prestashop_CategoriesAssociation] where ISNULL( @parentId, -1) = ISNULL(ParentCategoryId, -1)"
                        + (onlyOnline ? "   and ISNULL(PubblicaSuEcommerce, CAST(0 AS BIT)) = 1" : "");
                    comm.CommandText = query;
                    if (id.HasValue)
                    {
                        comm.Parameters.AddWithValue("@parentId", id.Value);
                    }
                    else
                    {
                        // DBNull is passed explicitly because a C# null parameter value would not
                        // be sent to SQL Server as NULL.
                        comm.Parameters.AddWithValue("@parentId", DBNull.Value);
                    }

                    using (SqlDataReader dr = comm.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            Category category = new Category();
                            category.localId = Convert.ToInt32(dr["id"]);
                            if (dr["ParentCategoryId"] != null && !DBNull.Value.Equals(dr["ParentCategoryId"]))
                            {
                                category.parentCategoryLocalId = Convert.ToInt32(dr["ParentCategoryId"]);
                            }
                            if (dr["RemoteKey"] != null && !DBNull.Value.Equals(dr["RemoteKey"]))
                            {
                                category.remoteKey = Convert.ToInt32(dr["RemoteKey"]);
                            }
                            if (dr["Ordine"] != null && !DBNull.Value.Equals(dr["Ordine"]))
                            {
                                category.ordine = Convert.ToInt32(dr["Ordine"]);
                            }
                            // The "as string" cast turns a DBNull path into null, replacing the
                            // empty-string default.
                            category.imagePath = dr["imagepath"] as string;
                            category.isOnline = Convert.ToBoolean(dr["PubblicaSuEcommerce"]);

                            categories.Add(category);
                        }
                    }
                }
            }

            return categories;
        }

        /// <summary>
        /// Starts the walk at the root categories. Only published categories are visited, so the
        /// children of an unpublished category are never reached.
        /// </summary>
        public void EnsurePresenceOfAllCategories()
        {
            EnsurePresenceOfCategoriesWithParent(null);
        }

        /// <summary>
        /// Syncs the published children of one parent. Through EnsurePresence this recurses down
        /// the whole subtree.
        /// </summary>
        public void EnsurePresenceOfCategoriesWithParent(int? id)
        {
            List<Category> categories = GetCategoriesByLocalParent(id, true);

            categories.ForEach(EnsurePresence);
        }

        /// <summary>
        /// If the category has a remote key, the method confirms it exists remotely, with one
        /// delayed retry. If the key is stale, it removes the mapping and clears the key.
        /// Categories without a key are inserted only, never updated, and then the children are
        /// processed. A SynchException is logged and swallowed, which also skips this category's
        /// children because the recursion sits inside the try. Other exceptions propagate.
        /// </summary>
        private void EnsurePresence(Category category)
        {
            try
            {
                if (category.remoteKey.HasValue)
                {
                    PrestaSharp.Entities.category prestaCategory = null;

                    try
                    {
                        prestaCategory = categoryFactory.Get(category.remoteKey.Value);
                    }
                    catch (ApplicationException ex)
                    {
                        // The message is upper-cased so the match on the connection-failure text
                        // ignores case. After the wait, prestaCategory stays null and falls into
                        // the retry below.
                        if (ex.Message.ToUpper().Contains("IMPOSSIBILE EFFETTUARE LA CONNESSIONE AL SERVER REMOTO"))
                        {
                            logger.Warn("Impossibile effettuare la connessione al server remoto. Attendo 15 secondi prima di inviare la prossima richiesta.");
                            Thread.Sleep(15000);
                        }
                        else if (ex.Message.ToUpper().Contains("TIMEOUT"))
                        {
                            logger.Warn("Il server non ha risposto entro il tempo limite. Attendo 15 secondi prima di inviare la prossima richiesta.");
                            Thread.Sleep(15000);
                        }
                        else
                        {
                            // Any other ApplicationException is rethrown and is not handled by the
                            // SynchException catch.
                            throw;
                        }
                    }

                    if (prestaCategory == null)
                    {
                        logger.Warn("La categoria '" + category.localId + "' è associata alla chiave di PrestaShop '" + category.remoteKey.Value + "', ma il web service non ha restituito dati. Attendo 15 secondi e chiedo nuovamente al web service.");
                        Thread.Sleep(15000);
                        // This retry is not inside the ApplicationException handler, so a failure
                        // here leaves EnsurePresence.
                        prestaCategory = categoryFactory.Get(category.remoteKey.Value);
                    }
                    if (prestaCategory == null)
                    {
                        logger.Warn("La categoria '" + category.localId + "' è associata alla chiave di PrestaShop '" + category.remoteKey.Value + "', ma per la seconda volta il web service non ha restituito dati. RIMUOVO L'ASSOCIATION KEY E RE-INSERISCO IN PRESTASHOP.");
                        // Passes the local id, and clearing remoteKey makes the branch below
                        // insert a fresh remote category.
                        associationKey.removeAssociationKey(category.localId.Value, "categorie");
                        category.remoteKey = null;
                    }
                }
                if (!category.remoteKey.HasValue)
                {
                    // Insert-only, so categories that already have a valid key are left unchanged
                    // remotely by this pass.
                    bool should_insert = true;
                    bool should_update = false;
                    EnsureAssociationCategory(category, should_insert, should_update);
                }
                // Recurses only after this category has been ensured, so children are processed
                // with their parent already mapped.
                EnsurePresenceOfCategoriesWithParent(category.localId);
            }
            catch (SynchException se)
            {
                logger.Error("ERRORE accertamento presenza categoria " + category.localId);
                logger.Error(se);
            }
        }

        /// <summary>
        /// Returns null when no row has this id. Only the first row is read, with the same column
        /// mapping as GetCategoriesByLocalParent.
        /// </summary>
        private Category GetCategoryBy(int id)
        {
            Category category = null;

            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "select id, ParentCategoryId, ParentRemoteKey, description, name, Ordine, imagepath, RemoteKey, ISNULL(PubblicaSuEcommerce, CAST(0 AS BIT)) AS PubblicaSuEcommerce from [Prestashop_CategoriesAssociation] where id = @id";
                    comm.CommandText = query;
                    comm.Parameters.AddWithValue("@id", id);

                    using (SqlDataReader dr = comm.ExecuteReader())
                    {
                        if (dr.Read())
                        {
                            category = new Category();
                            category.localId = Convert.ToInt32(dr["id"]);
                            if (dr["ParentCategoryId"] != null && !DBNull.Value.Equals(dr["ParentCategoryId"]))
                            {
                                category.parentCategoryLocalId = Convert.ToInt32(dr["ParentCategoryId"]);
                            }
                            if (dr["RemoteKey"] != null && !DBNull.Value.Equals(dr["RemoteKey"]))
                            {
                                category.remoteKey = Convert.ToInt32(dr["RemoteKey"]);
                            }
                            if (dr["Ordine"] != null && !DBNull.Value.Equals(dr["Ordine"]))
                            {
                                category.ordine = Convert.ToInt32(dr["Ordine"]);
                            }
                            category.imagePath = dr["imagepath"] as string;
                            category.isOnline = Convert.ToBoolean(dr["PubblicaSuEcommerce"]);
                        }
                    }
                }
            }

            return category;
        }

        /// <summary>
        /// Loads the row and delegates. An id with no row yields 0, because the private overload
        /// does nothing for a null category.
        /// </summary>
        public int EnsureAssociationCategory(int id, bool should_insert, bool should_update)
        {
            Category category = GetCategoryBy(id);
            return EnsureAssociationCategory(category, should_insert, should_update);
        }

        /// <summary>
        /// Returns the PrestaShop id of the category, or 0 for a null category. Parents are ensured
        /// first with the same insert and update flags, so id_parent always refers to an existing
        /// remote category. Example: local 7 has parent 3, and 3 has no parent. Category 3 gets
        /// homeCategoryId as its parent and returns, say, 12, which then becomes id_parent for 7.
        /// Every level repeats its own remote Get.
        /// </summary>
        private int EnsureAssociationCategory(Category category, bool should_insert, bool should_update)
        {
            int id_presta = 0;

            if (category != null)
            {
                int id_category_parent = 0;

                // recupero id categoria padre prestashop
                if (category.parentCategoryLocalId.HasValue && category.parentCategoryLocalId > 0)
                {
                    try
                    {
                        id_category_parent = EnsureAssociationCategory(category.parentCategoryLocalId.Value, should_insert, should_update);
                    }
                    catch (SynchException se)
                    {
                        // Wraps the parent's failure so the error reaches the caller as a
                        // SynchException raised for this category.
                        throw new SynchException("Si è verificato un errore durante la sincronizzazione della categoria padre.", se);
                    }
                }
                if (id_category_parent <= 0)
                {
                    id_category_parent = this.homeCategoryId;
                }

                PrestaSharp.Entities.category category_presta = null;

                // Only a positive key is looked up, so 0 or a negative key is treated the same as
                // no key.
                if (category.remoteKey.HasValue && category.remoteKey.Value > 0)
                {
                    try
                    {
                        category_presta = categoryFactory.Get(category.remoteKey.Value);
                    }
                    catch (ApplicationException ex)
                    {
                        // Same handling as in EnsurePresence: on a connection or timeout failure
                        // it waits fifteen seconds and lets the null check below retry.
                        if (ex.Message.ToUpper().Contains("IMPOSSIBILE EFFETTUARE LA CONNESSIONE AL SERVER REMOTO"))
                        {
                            logger.Warn("Impossibile effettuare la connessione al server remoto. Attendo 15 secondi prima di inviare la prossima richiesta.");
                            Thread.Sleep(15000);
                        }
                        else if (ex.Message.ToUpper().Contains("TIMEOUT"))
                        {
                            logger.Warn("Il server non ha risposto entro il tempo limite. Attendo 15 secondi prima di inviare la prossima richiesta.");
                            Thread.Sleep(15000);
                        }
                        else
                        {
                            throw;
                        }
                    }

                    if (category_presta == null)
                    {
                        logger.Warn("La categoria '" + category.localId + "' è associata alla chiave di PrestaShop '" + category.remoteKey.Value + "', ma il web service non ha restituito dati. Attendo 15 secondi e chiedo nuovamente al web service.");
                        Thread.Sleep(15000);
                        category_presta = categoryFactory.Get(category.remoteKey.Value);
                    }
                }

                // An existing remote category is kept as the base object, and every synced field
                // is overwritten below.
                if (category_presta != null)
                {
                    // Program flags decide whether the add and update dates are sent at all.
                    if (Program.Categorie_InviaDataAggiornamento)
                    {
                        category_presta.date_upd = SerializationHelper.DateToString(DateTime.Now);
                    }
                }
                else
                {
                    // A second empty answer for a positive key means the key is stale. The mapping
                    // is removed by remote key and cleared so the insert branch below runs.
                    if (category.remoteKey.HasValue && category.remoteKey.Value > 0)
                    {
                        logger.Warn("La categoria '" + category.localId + "' è associata alla chiave di PrestaShop '" + category.remoteKey.Value + "', ma per la seconda volta il web service non ha restituito dati. RIMUOVO L'ASSOCIATION KEY E RE-INSERISCO IN PRESTASHOP.");
                        associationKey.RemoveAssociationKey("categorie", category.remoteKey.Value);
                        category.remoteKey = null;
                    }

                    category_presta = new PrestaSharp.Entities.category();
                    if (Program.Categorie_InviaDataInserimento)
                    {
                        category_presta.date_add = SerializationHelper.DateToString(DateTime.Now);
                    }
                    if (Program.Categorie_InviaDataAggiornamento)
                    {
                        category_presta.date_upd = SerializationHelper.DateToString(DateTime.Now);
                    }
                }
                category_presta.id_parent = id_category_parent;
                category_presta.active = category.isOnline ? 1 : 0;
                // Each localized list is cleared before it is refilled, so languages no longer
                // returned locally do not stay on the remote category.
                category_presta.name.Clear();
                category_presta.name.AddRange(GetCategoryNameLocalizations(category.localId.Value));

                category_presta.description.Clear();
                category_presta.description.AddRange(GetCategoryDescriptionLocalizations(category.localId.Value));

                category_presta.link_rewrite.Clear();
                category_presta.link_rewrite.AddRange(GetCategoryLinkRewriteLocalizations(category.localId.Value));

                // A NULL Ordine has already become 0 here.
                category_presta.position = category.ordine;

                bool isNew = false;

                // With a key, the remote category is written only when should_update is true.
                // Without a key, it is added only when should_insert is true. A key with
                // should_update false makes no remote write.
                if (category.remoteKey.HasValue && category.remoteKey.Value > 0)
                {
                    if (should_update)
                    {
                        categoryFactory.UpdateSafe(category_presta);
                        Program.SyncOccured();
                    }
                }
                else if (should_insert)
                {
                    category_presta = categoryFactory.Add(category_presta);
                    isNew = true;
                    Program.SyncOccured();
                    // The mapping is saved only when Add returned a positive id. Otherwise the
                    // category stays unmapped and will be inserted again on a later run.
                    if (category_presta != null && category_presta.id != null && category_presta.id > 0)
                    {
                        associationKey.SetAssociationKey(category.localId.Value, Convert.ToInt32(category_presta.id), "categorie");
                    }
                }

                // The image is replaced on every insert and whenever updating is allowed. The
                // current remote image is deleted first, so a category with no image path, or with
                // an image over the size limit, ends up with no image.
                if (isNew || should_update)
                {
                    ImageDal imageDal = new ImageDal(host, apiKey);
                    //Save Images
                    imageDal.DeleteCategoriesImage(Convert.ToInt32(category_presta.id));
                    Program.ImageDeleted();

                    // image path
                    if (!string.IsNullOrWhiteSpace(category.imagePath) && File.Exists(category.imagePath))
                    {
                        string convertedImagePath = category.imagePath;
                        // Files in an unsupported format are converted to JPG first, and the
                        // converted path is the one uploaded.
                        if (!ImageHelper.IsInSupportedFormat(category.imagePath))
                        {
                            logger.Info("INIZIO conversione Immagine di Copertina");
                            convertedImagePath = ImageHelper.ConvertToJpg(category.imagePath);
                            logger.Info("FINE conversione Immagine di Copertina");
                        }
                        // Images that fail the size check are skipped without an error.
                        if (ImageHelper.RespectSizeLimit(convertedImagePath))
                        {
                            imageDal.InsertCategoriesImage(ImageType.Small, Convert.ToInt32(category_presta.id), convertedImagePath);
                            Program.ImageUploaded();
                        }
                    }
                    else if (!string.IsNullOrWhiteSpace(category.imagePath) && !File.Exists(category.imagePath))
                    {
                        // The category data has already been written at this point. In
                        // EnsurePresence this error is only logged, but it stops that category's
                        // children from being visited.
                        throw new SynchException(string.Format("La categoria è stata sincronizzata, ma non è stata trovata l'immagine"
                                                            + ": {0}", category.imagePath));
                    }
                }

                // This id becomes id_parent for a child when the method is called through the
                // parent recursion.
                id_presta = Convert.ToInt32(category_presta.id.Value);

            }

            return id_presta;
        }

        /// <summary>
        /// Builds one localized name per result row whose culture maps to a PrestaShop language id.
        /// The exact CultureName is tried first, then its first two characters: "it-IT" falls back
        /// to the "it" entry if only that exists. Rows matching neither are dropped. CultureName
        /// must be non-null and at least two characters long for Substring(0, 2).
        /// </summary>
        private List<language> GetCategoryNameLocalizations(int categoryId)
        {
            List<language> localizations = new List<language>();

            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    comm.CommandType = CommandType.StoredProcedure;
                    comm.CommandText = "prestashop_interface.getLocalizzazioneNomeCategorieRicorsive";
                    comm.Parameters.AddWithValue("@idCategoriaRicorsiva", categoryId);

                    using (SqlDataReader dr = comm.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            string key = dr["CultureName"] as string;

                            if (Program.Languages.ContainsKey(key) || Program.Languages.ContainsKey(key.Substring(0, 2)))
                            {
                                language localization = new language();

                                if (Program.Languages.ContainsKey(key))
                                {
                                    localization.id = Program.Languages[key];
                                }
                                else
                                {
                                    localization.id = Program.Languages[key.Substring(0, 2)];
                                }

                                localization.Value = StringHelper.ToCategoryName(dr["Nome"] as string);

                                localizations.Add(localization);

                            }
                        }
                    }
                }
            }

            return localizations;
        }

        /// <summary>
        /// Uses the same stored procedure and the same Nome column as the names, so each link
        /// rewrite is derived from the localized name through StringHelper.toLinkRewrite.
        /// </summary>
        private List<language> GetCategoryLinkRewriteLocalizations(int categoryId)
        {
            List<language> localizations = new List<language>();

            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    comm.CommandType = CommandType.StoredProcedure;
                    comm.CommandText = "prestashop_interface.getLocalizzazioneNomeCategorieRicorsive";
                    comm.Parameters.AddWithValue("@idCategoriaRicorsiva", categoryId);

                    using (SqlDataReader dr = comm.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            string key = dr["CultureName"] as string;

                            if (Program.Languages.ContainsKey(key) || Program.Languages.ContainsKey(key.Substring(0, 2)))
                            {
                                language localization = new language();

                                if (Program.Languages.ContainsKey(key))
                                {
                                    localization.id = Program.Languages[key];
                                }
                                else
                                {
                                    localization.id = Program.Languages[key.Substring(0, 2)];
                                }

                                localization.Value = StringHelper.toLinkRewrite(dr["Nome"] as string);

                                localizations.Add(localization);

                            }
                        }
                    }
                }
            }

            return localizations;
        }

        /// <summary>
        /// Same culture matching as the names, but the value is read from a separate procedure's
        /// Descrizione column.
        /// </summary>
        private List<language> GetCategoryDescriptionLocalizations(int categoryId)
        {
            List<language> localizations = new List<language>();

            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    comm.CommandType = CommandType.StoredProcedure;
                    comm.CommandText = "prestashop_interface.getLocalizzazioneDescrizioneCategorieRicorsive";
                    comm.Parameters.AddWithValue("@idCategoriaRicorsiva", categoryId);

                    using (SqlDataReader dr = comm.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            string key = dr["CultureName"] as string;

                            if (Program.Languages.ContainsKey(key) || Program.Languages.ContainsKey(key.Substring(0, 2)))
                            {
                                language localization = new language();

                                if (Program.Languages.ContainsKey(key))
                                {
                                    localization.id = Program.Languages[key];
                                }
                                else
                                {
                                    localization.id = Program.Languages[key.Substring(0, 2)];
                                }

                                // The description is HTML-encoded before it is sent; for example,
                                // "<b>" becomes "&lt;b&gt;".
                                localization.Value = WebUtility.HtmlEncode(dr["Descrizione"] as string);

                                localizations.Add(localization);

                            }
                        }
                    }
                }
            }

            return localizations;
        }

        /// <summary>
        /// Reads the mapping straight from the AssociationKey table. It returns 0 when there is no
        /// row, and the last row read when there are several.
        /// </summary>
        public int GetAssociationKey(int idDB)
        {
            int id_presta = 0;
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    string query = "SELECT [RemoteKey] FROM [dbo].[AssociationKey] where [Entity] = 'categorie' and [LocalKey] = @LocalKey";
                    comm.CommandText = query;
                    comm.Parameters.Add("@LocalKey", SqlDbType.Int);
                    comm.Parameters["@LocalKey"].Value = idDB;
                    using (SqlDataReader dr = comm.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            id_presta = Convert.ToInt32(dr["RemoteKey"]);
                        }
                    }
                }
            }
            return id_presta;
        }

        /// <summary>
        /// In-memory copy of one association row. localId is always set when the row comes from the
        /// database, and the other fields keep these defaults when their columns are NULL.
        /// </summary>
        class Category
        {
            public int? localId = null;
            public int? parentCategoryLocalId = null;
            /// <summary>
            /// Null, or a value of zero or less, means the category has no PrestaShop counterpart
            /// yet.
            /// </summary>
            public int? remoteKey = null;
            public int ordine = 0;
            public string imagePath = string.Empty;
            /// <summary>
            /// Becomes the remote active flag as 1 or 0.
            /// </summary>
            public bool isOnline = false;
        }
    }
}
