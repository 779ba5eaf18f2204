/*
 * Pushes local variant groups to the PrestaShop web service as product options through
 * PrestaSharp's ProductOptionFactory, and records local-to-remote id links with
 * AssociationKeyRepository. ensureWebOption first reads every matching group from a stored
 * procedure and closes the connection. Then, for each group, it fetches the remote option if a
 * link exists, rebuilds its localized names, and either updates it or adds it. A link whose remote
 * option still cannot be fetched after a retry is removed, and the group is inserted again. The
 * should_insert and should_update flags set at construction gate the two write paths, and each
 * write is reported to Program.SyncOccured.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using PrestaSharp.Entities;
using PrestaSharp.Entities.AuxEntities;
using language = PrestaSharp.Entities.AuxEntities.language;
using PrestaSharp.Factories;
using CalvaViaUploader.Helper;
using System.Threading;
using log4net;

namespace CalvaViaUploader.Repository
{
    class RepositoryOption
    {
        private static readonly ILog logger = LogManager.GetLogger(typeof(RepositoryOption).Name);

        private string connString;
        private string host;
        private string apiKey;
        private ProductOptionFactory productOptionFactory;
        private AssociationKeyRepository associationKey;
        private bool should_insert;
        private bool should_update;

        /// <summary>
        /// The factory and association repository are built once here and shared by every
        /// ensureWebOption call.
        /// </summary>
        public RepositoryOption(string connString, string host, string apiKey, bool should_insert, bool should_update)
        {
            this.connString = connString;
            this.host = host;
            this.apiKey = apiKey;
            this.productOptionFactory = new ProductOptionFactory(this.host, this.apiKey, string.Empty);

            this.associationKey = new AssociationKeyRepository(this.connString);
            this.should_insert = should_insert;
            this.should_update = should_update;
        }

        /// <summary>
        /// Syncs every group; both procedure parameters are left out, so the stored procedure's
        /// declared defaults apply.
        /// </summary>
        public void ensureWebOption()
        {
            ensureWebOption(null, null);
        }

        public void ensureWebOption(int idArticolo)
        {
            ensureWebOption(null, idArticolo);
        }

        /// <summary>
        /// A null filter is not sent as a parameter at all. Rows are buffered and the connection
        /// disposed before any web call, so it is not held open across the 15-second waits below.
        /// </summary>
        public void ensureWebOption(Int32? localId, Int32? idArticolo)
        {
            List<ProductOption> productOptions = new List<ProductOption>();

            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getGruppiVarianti";
                    if (localId.HasValue) cmd.Parameters.AddWithValue("@idLocaleGruppoVariante", localId.Value);
                    if (idArticolo.HasValue) cmd.Parameters.AddWithValue("@idLocaleProdotto", idArticolo.Value);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            ProductOption po = new ProductOption();
                            po.localKey = Convert.ToInt32(reader["LocalKey"]);
                            // A NULL RemoteKey leaves remoteKey empty, which sends the group to
                            // the insert branch.
                            if (reader["RemoteKey"] != null && !DBNull.Value.Equals(reader["RemoteKey"]))
                                po.remoteKey = Convert.ToInt32(reader["RemoteKey"]);

                            productOptions.Add(po);
                        }
                    }
                }
            }

            var entity_name = "Option";

            productOptions.ForEach(optionInfo =>
            {
                product_option option = null;
                // Only a positive remote key counts as a link; zero or negative keys go straight
                // to insert.
                if (optionInfo.remoteKey.HasValue && optionInfo.remoteKey.Value > 0)
                {
                    try
                    {
                        option = productOptionFactory.Get((long)optionInfo.remoteKey.Value);
                    }
                    catch (ApplicationException aex)
                    {
                        // Connection refusals, matched on the upper-cased message text, and
                        // timeouts are absorbed after a 15-second pause, leaving option null so
                        // the retry below runs. Any other ApplicationException propagates and
                        // stops the remaining groups.
                        if (aex.Message.ToUpper().Contains("IMPOSSIBILE EFFETTUARE LA CONNESSIONE AL SERVER REMOTO"))
                        {
                            logger.Warn(@"Impossibile effettuare la connessione al server remoto. Attendo 15 secondi prima di inviare la prossima richiesta.");
                            Thread.Sleep(15 * 1000);

                        } else if (aex.Message.ToUpper().Contains("TIMEOUT"))
                        {
                            logger.Warn(@"Il server non ha risposto entro il tempo limite. Attendo 15 secondi prima di inviare la prossima richiesta.");
                            Thread.Sleep(15 * 1000);
                        }
                        else throw;
                    }

                    // One more fetch after 15 seconds. This call is outside the catch above, so
                    // any failure on the second try propagates.
                    if (option == null)
                    {
                        logger.Warn($@"La variante '{optionInfo.localKey}' è associata alla chiave di PrestaShop '{optionInfo.remoteKey.Value}', ma il web service non ha restituito dati. Attendo 15 secondi e chiedo nuovamente al web service.");
                        Thread.Sleep(15 * 1000);
                        option = productOptionFactory.Get((long)optionInfo.remoteKey.Value);
                    }
                }

                // Reached for an unlinked group or for a link that is still empty after the retry.
                // Removing the association and clearing remoteKey sends the group down the insert
                // branch, so a key of 42 that returns nothing twice is unlinked and re-added under
                // a new id.
                if (option == null)
                {
                    if (optionInfo.remoteKey.HasValue && optionInfo.remoteKey.Value > 0)
                    {
                        logger.Warn($@"La variante '{optionInfo.localKey}' è associata alla chiave di PrestaShop '{optionInfo.remoteKey.Value}', ma per la seconda volta il web service non ha restituito dati. RIMUOVO L'ASSOCIATION KEY E RE-INSERISCO IN PRESTASHOP.");
                        associationKey.RemoveAssociationKey(entity_name, optionInfo.remoteKey.Value);
                        optionInfo.remoteKey = null;
                    }
                    option = new product_option();


                }

                // Type and position are reset on every sync, overwriting what the remote option
                // held.
                option.group_type = "select";
                option.position = 0;

                // The same localized list fills both name and public_name, replacing the previous
                // entries rather than merging with them.
                var names = GetOptionNameLocalizations(optionInfo.localKey);

                option.name.Clear();
                option.name.AddRange(names);

                option.public_name.Clear();
                option.public_name.AddRange(names);

                // An empty value-association list is set to null before sending; a non-empty one
                // is sent as fetched.
                if (option.associations != null && option.associations.product_option_values != null && option.associations.product_option_values.Count == 0)
                {
                    option.associations.product_option_values = null;
                }




                // With both flags false nothing is written, though a stale association may already
                // have been removed above.
                if (optionInfo.remoteKey.HasValue && optionInfo.remoteKey.Value > 0)
                {
                    if (should_update)
                    {
                        productOptionFactory.Update(option);
                        Program.SyncOccured();
                    }
                }
                else
                {
                    if (should_insert)
                    {
                        option = productOptionFactory.Add(option);
                        Program.SyncOccured();

                        // The link is stored only when the add returns a positive id; otherwise
                        // the group stays unlinked and is tried for insert again on the next call.
                        if (option != null && option.id != null && option.id.Value > 0)
                        {
                            associationKey.SetAssociationKey(optionInfo.localKey, Convert.ToInt32(option.id), entity_name);
                        }
                    }
                }
            });
        }

        /// <summary>
        /// Builds one language entry per row whose culture is a key in Program.Languages. It tries
        /// the full name first and then its first two letters, so 'it-IT' falls back to 'it' when
        /// there is no 'it-IT' key. Rows that match neither are dropped.
        /// </summary>
        private List<language> GetOptionNameLocalizations(int optionId)
        {
            List<language> listToReturn = new List<language>();
            using (SqlConnection conn = new SqlConnection(connString))
            {
                conn.Open();
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getLocalizzazioneNomeGruppoVarianti";
                    cmd.Parameters.AddWithValue("@idGruppoVarianti", optionId);
                    using (SqlDataReader reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            var cultureName = reader["CultureName"] as String;
                            if (Program.Languages.ContainsKey(cultureName) || Program.Languages.ContainsKey(cultureName.Substring(0, 2)))
                            {
                                var tmp = new language();

                                if(Program.Languages.ContainsKey(cultureName))
                                    tmp.id = Program.Languages[cultureName];
                                else
                                    tmp.id = Program.Languages[cultureName.Substring(0, 2)];

                                tmp.Value = (reader["Nome"] as String).ToOptionName();
                                listToReturn.Add(tmp);
                            }
                        }
                    }
                }
            }
            return listToReturn;
        }

        /// <summary>
        /// Links a local variant group key to its remote option id; remoteKey is null when the
        /// group has never been linked or has just been unlinked.
        /// </summary>
        private class ProductOption
        {
            public int localKey;
            public int? remoteKey;
        }
    }
}
