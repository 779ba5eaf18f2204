/*
 * Synchronises local variant values with PrestaShop product option values through its web service.
 * Each public method first reads the local rows (local key, stored remote key, remote key of the
 * owning group) into a list and closes the connection. It then walks the list. A linked value is
 * fetched remotely, with waits and one retry, and is unlinked if it is still missing. Its name
 * localizations are then rebuilt from the database, and the value is updated or inserted. The
 * should_insert and should_update flags, fixed at construction, decide whether those writes
 * happen, and new remote ids are recorded through AssociationKeyRepository.
 */
using CalvaViaUploader.Helper;
using log4net;
using PrestaSharp.Entities;
using PrestaSharp.Entities.AuxEntities;
using language = PrestaSharp.Entities.AuxEntities.language;
using PrestaSharp.Factories;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Threading;

namespace CalvaViaUploader.Repository
{
    class RepositoryOptionValue
    {
        #region Logger

        private static readonly ILog logger = LogManager.GetLogger(typeof(RepositoryOptionValue).Name);

        #endregion

        private string connString;
        private string host;
        private string apiKey;

        private ProductOptionValueFactory productOptionValueFactory;
        private AssociationKeyRepository associationKey;

        /// <summary>
        /// When should_insert is false, values with no valid remote key never reach PrestaShop.
        /// When should_update is false, linked values are still fetched and possibly unlinked, but
        /// never written back.
        /// </summary>
        private bool should_insert;
        private bool should_update;

        public RepositoryOptionValue(string connString, string host, string apiKey, bool should_insert, bool should_update)
        {
            this.connString = connString;
            this.host = host;
            this.apiKey = apiKey;

            // The factory is created once here and reused for every Get, Update and Add call in
            // both sync methods.
            this.productOptionValueFactory = new ProductOptionValueFactory(this.host, this.apiKey, string.Empty);
            this.associationKey = new AssociationKeyRepository(this.connString);

            this.should_insert = should_insert;
            this.should_update = should_update;
        }

        #region [ OptionValues ]

        /// <summary>
        /// Passes neither filter, so the stored procedure is called with no parameters at all.
        /// </summary>
        public void ensureWebOptionValue()
        {
            ensureWebOptionValue(null, null);
        }

        public void ensureWebOptionValue(int idArticolo)
        {
            ensureWebOptionValue(null, idArticolo);
        }

        /// <summary>
        /// Each non-null argument becomes one stored-procedure parameter; a null argument is
        /// omitted rather than sent as NULL.
        /// </summary>
        public void ensureWebOptionValue(int? localId, int? idArticolo)
        {
            var localOptionValues = new List<ProductOptionValue>();
            // All rows are buffered before any web call, so the SQL connection is already closed
            // during the long sleeps below.
            using (var connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getValoriVarianti";

                    if (localId != null)
                        cmd.Parameters.AddWithValue("@idLocaleValoreVariante", localId.Value);

                    if (idArticolo != null)
                        cmd.Parameters.AddWithValue("@idLocaleProdotto", idArticolo.Value);

                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            var optionValueInfo = new ProductOptionValue();
                            optionValueInfo.localKey = Convert.ToInt32(reader["LocalKey"]);
                            // A NULL RemoteKey leaves remoteKey null, which the loop treats as not
                            // yet in PrestaShop. GroupOptionRemoteKey has no such check and must
                            // be non-null.
                            if (reader["RemoteKey"] != null && !DBNull.Value.Equals(reader["RemoteKey"]))
                                optionValueInfo.remoteKey = Convert.ToInt32(reader["RemoteKey"]);
                            optionValueInfo.optionRemoteKey = Convert.ToInt32(reader["GroupOptionRemoteKey"]);
                            localOptionValues.Add(optionValueInfo);
                        }
                    }
                }
            }

            // The same entity name is used both to remove and to set association keys, so the two
            // calls address the same kind of record.
            string entityName = "OptionValue";

            localOptionValues.ForEach(optionValueInfo =>
            {
                //Reperisco il valore della variante dal web server
                product_option_value remoteOptionValue = null;

                // Only a key above zero counts as a link. A zero or negative stored key goes
                // straight to the insert path, like a null one.
                if (optionValueInfo.remoteKey != null && optionValueInfo.remoteKey.Value > 0)
                {
                    try
                    {
                        remoteOptionValue = productOptionValueFactory.Get(optionValueInfo.remoteKey.Value);
                    }
                    catch (ApplicationException ae)
                    {
                        // Messages are matched case-insensitively via ToUpper. Only the
                        // connection-failure and timeout texts are tolerated; any other
                        // ApplicationException leaves the method and skips the remaining values.
                        if (ae.Message.ToUpper().Contains("IMPOSSIBILE EFFETTUARE LA CONNESSIONE AL SERVER REMOTO"))
                        {
                            RepositoryOptionValue.logger.Warn("Impossibile effettuare la connessione al server remoto. Attendo 15 secondi prima di inviare la prossima richiesta.");
                            // The sleep only delays. remoteOptionValue stays null, so execution
                            // falls into the retry below.
                            Thread.Sleep(15000); //15 sec
                        }
                        else if (ae.Message.ToUpper().Contains("TIMEOUT"))
                        {
                            RepositoryOptionValue.logger.Warn("Il server non ha risposto entro il tempo limite. Attendo 15 secondi prima di inviare la prossima richiesta.");
                            Thread.Sleep(15000); //15 sec
                        }
                        else
                        {
                            throw;
                        }
                    }

                    // Reached after a tolerated exception or an empty reply. The second Get is
                    // outside the try, so an exception here propagates out of the loop and the
                    // method.
                    if (remoteOptionValue == null)
                    {
                        logger.Warn("Il valore della variante '" + optionValueInfo.localKey + "' è associata alla chiave di PrestaShop '" + optionValueInfo.remoteKey.Value + "', ma il web service non ha restituito dati. Attendo 15 secondi e chiedo nuovamente al web service.");
                        Thread.Sleep(15000); //15 sec
                        remoteOptionValue = productOptionValueFactory.Get(optionValueInfo.remoteKey.Value);
                    }
                }

                // Still null after two attempts. The association key is removed even when
                // should_insert is false, and clearing remoteKey sends the value down the insert
                // branch with a fresh entity.
                if (remoteOptionValue == null)
                {
                    if (optionValueInfo.remoteKey != null && optionValueInfo.remoteKey.Value > 0)
                    {
                        logger.Warn("Il valore della variante '" + optionValueInfo.localKey + "' è associata alla chiave di PrestaShop '" + optionValueInfo.remoteKey.Value + "', ma per la seconda volta il web service non ha restituito dati. RIMUOVO L'ASSOCIATION KEY E RE-INSERISCO IN PRESTASHOP.");
                        associationKey.RemoveAssociationKey(entityName, optionValueInfo.remoteKey.Value);

                        optionValueInfo.remoteKey = null; //dovra' essere reinserito in prestashop...
                    }

                    remoteOptionValue = new product_option_value();
                }

                // On every update and insert, position is forced to 1 and the group id is taken
                // from the local row, overwriting whatever the remote copy had.
                remoteOptionValue.position = 1;
                remoteOptionValue.id_attribute_group = optionValueInfo.optionRemoteKey;
                List<language> optionValueNameList = GetOptionValueNameLocalizations(optionValueInfo.localKey);
                // Names are replaced wholesale rather than merged, so the entity sent carries only
                // the languages returned by the database.
                remoteOptionValue.name.Clear();
                remoteOptionValue.name.AddRange(optionValueNameList);

                // The branch is chosen by remoteKey after the possible reset above, so a value
                // just unlinked is inserted rather than updated.
                if (optionValueInfo.remoteKey != null && optionValueInfo.remoteKey.Value > 0)
                {
                    if (should_update)
                    {
                        productOptionValueFactory.Update(remoteOptionValue);
                        Program.SyncOccured();
                    }
                }
                else
                {
                    if (should_insert)
                    {
                        // Add returns the created entity. The association is stored only if it
                        // comes back with a positive id; otherwise the local value stays unlinked.
                        remoteOptionValue = productOptionValueFactory.Add(remoteOptionValue);
                        Program.SyncOccured();

                        if (remoteOptionValue != null)
                            if (remoteOptionValue.id != null)
                                if (remoteOptionValue.id.Value > 0)
                                    associationKey.SetAssociationKey(optionValueInfo.localKey, Convert.ToInt32(remoteOptionValue.id), entityName);
                    }
                }
            });
        }

        /// <summary>
        /// Follows the same flow as ensureWebOptionValue(int?, int?), but reads the rows for one
        /// attribute group with an inline query. It also uses shorter waits: 5 seconds after a
        /// connection failure, 3 after a timeout, and 10 before the retry.
        /// </summary>
        public void ensureWebOptionValueForOptionGroup(int optionGroupLocalId)
        {
            var localOptionValues = new List<ProductOptionValue>();
            using (var connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    string cmdText = "SELECT LocalKey, RemoteKey, GroupOptionRemoteKey FROM [PrestaShop_EnsureWebOptionValue] ";
                    cmdText += "WHERE GroupOptionLocalKey = @GroupOptionLocalKey";

                    cmd.CommandText = cmdText;
                    // The group id is bound as a parameter, not concatenated into the SQL text.
                    cmd.Parameters.AddWithValue("@GroupOptionLocalKey", optionGroupLocalId);

                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            var optionValueInfo = new ProductOptionValue();
                            optionValueInfo.localKey = Convert.ToInt32(reader["LocalKey"]);
                            if (reader["RemoteKey"] != null && !DBNull.Value.Equals(reader["RemoteKey"]))
                                optionValueInfo.remoteKey = Convert.ToInt32(reader["RemoteKey"]);
                            optionValueInfo.optionRemoteKey = Convert.ToInt32(reader["GroupOptionRemoteKey"]);
                            localOptionValues.Add(optionValueInfo);
                        }
                    }
                }
            }

            localOptionValues.ForEach(optionValueInfo =>
            {
                //Reperisco il valore della variante dal web server
                product_option_value remoteOptionValue = null;

                if (optionValueInfo.remoteKey != null && optionValueInfo.remoteKey.Value > 0)
                {
                    try
                    {
                        remoteOptionValue = productOptionValueFactory.Get(optionValueInfo.remoteKey.Value);
                    }
                    catch (ApplicationException ae)
                    {
                        if (ae.Message.ToUpper().Contains("IMPOSSIBILE EFFETTUARE LA CONNESSIONE AL SERVER REMOTO"))
                        {
                            RepositoryOptionValue.logger.Warn("Impossibile effettuare la connessione al server remoto. Attendo 5 secondi prima di inviare la prossima richiesta.");
                            Thread.Sleep(5 * 1000); //5 sec
                        }
                        else if (ae.Message.ToUpper().Contains("TIMEOUT"))
                        {
                            RepositoryOptionValue.logger.Warn("Il server non ha risposto entro il tempo limite. Attendo 3 secondi prima di inviare la prossima richiesta.");
                            Thread.Sleep(3 * 1000); //3 sec
                        }
                        else
                        {
                            throw;
                        }
                    }

                    // As in the first method, the retry Get below is outside the try, so its
                    // exceptions are not caught.
                    if (remoteOptionValue == null)
                    {
                        logger.Warn("Il valore della variante '" + optionValueInfo.localKey + "' è associata alla chiave di PrestaShop '" + optionValueInfo.remoteKey.Value + "', ma il web service non ha restituito dati. Attendo 10 secondi e chiedo nuovamente al web service.");
                        Thread.Sleep(10 * 1000); //10 sec
                        remoteOptionValue = productOptionValueFactory.Get(optionValueInfo.remoteKey.Value);
                    }
                }

                if (remoteOptionValue == null)
                {
                    if (optionValueInfo.remoteKey != null && optionValueInfo.remoteKey.Value > 0)
                    {
                        logger.Warn("Il valore della variante '" + optionValueInfo.localKey + "' è associata alla chiave di PrestaShop '" + optionValueInfo.remoteKey.Value + "', ma per la seconda volta il web service non ha restituito dati. RIMUOVO L'ASSOCIATION KEY E RE-INSERISCO IN PRESTASHOP.");
                        // Uses the same literal entity name as the first method, so both methods
                        // read and write the same association records.
                        associationKey.RemoveAssociationKey("OptionValue", optionValueInfo.remoteKey.Value);

                        optionValueInfo.remoteKey = null; //dovra' essere reinserito in prestashop...
                    }

                    remoteOptionValue = new product_option_value();
                }

                remoteOptionValue.position = 1;
                remoteOptionValue.id_attribute_group = optionValueInfo.optionRemoteKey;
                List<language> optionValueNameList = GetOptionValueNameLocalizations(optionValueInfo.localKey);
                remoteOptionValue.name.Clear();
                remoteOptionValue.name.AddRange(optionValueNameList);

                if (optionValueInfo.remoteKey != null && optionValueInfo.remoteKey.Value > 0)
                {
                    if (should_update)
                    {
                        productOptionValueFactory.Update(remoteOptionValue);
                        Program.SyncOccured();
                    }
                }
                else
                {
                    if (should_insert)
                    {
                        remoteOptionValue = productOptionValueFactory.Add(remoteOptionValue);
                        Program.SyncOccured();

                        if (remoteOptionValue != null)
                            if (remoteOptionValue.id != null)
                                if (remoteOptionValue.id.Value > 0)
                                    associationKey.SetAssociationKey(optionValueInfo.localKey, Convert.ToInt32(remoteOptionValue.id), "OptionValue");
                    }
                }
            });
        }

        /// <summary>
        /// Builds the language list for one variant value. Each row's culture is mapped to a
        /// PrestaShop language id through Program.Languages, first by exact name and then by its
        /// first two characters. Each call opens its own connection.
        /// </summary>
        private List<language> GetOptionValueNameLocalizations(int optionValueId)
        {
            var retList = new List<language>();
            using (var connection = new SqlConnection(connString))
            {
                connection.Open();
                using (SqlCommand cmd = connection.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getLocalizzazioneNomeVariante";
                    cmd.Parameters.AddWithValue("@idVariante", optionValueId);

                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            string culture = reader["CultureName"] as string;

                            // Example: if 'it-IT' is not a key but 'it' is, the id for 'it' is
                            // used; rows matching neither are skipped. A culture shorter than two
                            // characters that is not an exact key makes Substring throw.
                            if (Program.Languages.ContainsKey(culture) || Program.Languages.ContainsKey(culture.Substring(0, 2)))
                            {
                                language localization = new language();

                                if (Program.Languages.ContainsKey(culture))
                                    localization.id = Program.Languages[culture];
                                else
                                    localization.id = Program.Languages[culture.Substring(0, 2)];

                                // The raw name is passed through StringHelper.ToOptionValue before
                                // it is sent.
                                localization.Value = StringHelper.ToOptionValue(reader["Nome"] as string);
                                retList.Add(localization);
                            }
                        }
                    }
                }
            }

            return retList;
        }

        /// <summary>
        /// Holds one row of the local read. localKey is the local variant value id, and remoteKey
        /// is the stored PrestaShop id (null when absent). optionRemoteKey is the PrestaShop id of
        /// the owning group and is written into id_attribute_group.
        /// </summary>
        private class ProductOptionValue
        {
            public int localKey;
            public int? remoteKey;
            public int optionRemoteKey;
        }

        #endregion
    }
}
