/*
 * Pushes locally defined additional data ("definizioni") and their values to PrestaShop as product
 * features and feature values through the PrestaSharp factories. The mapping between local keys
 * and remote ids is kept in the association-key repository. Each public entry point resolves one
 * or more definitions and passes them to the private definition sync. That sync checks or
 * recreates the remote feature, then sends each of the definition's values through the value sync.
 * The two flags fixed at construction decide whether missing remote records are created and
 * whether existing ones are overwritten, and each add or update is followed by
 * Program.SyncOccured.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CalvaViaUploader.Repository;
using PrestaSharp.Factories;
using PrestaSharp.Entities;
using CalvaViaUploader.Entities;
using System.Threading;
using System.Data;

namespace CalvaViaUploader.BusinessLogic
{
    /// <summary>
    /// Holds one set of web-service clients per instance; the two flags are read on every sync and
    /// never change after construction.
    /// </summary>
    public class SincronizzatoreDatiAggiuntivi
    {
        private static readonly log4net.ILog logger = log4net.LogManager.GetLogger(typeof(SincronizzatoreDatiAggiuntivi).Name);

        private ProductFeatureFactory featureFactory;
        private ProductFeatureValueFactory featureValueFactory;
        /// <summary>
        /// Stores local-key to remote-id pairs per table name, for example
        /// "DefinizioneDatoUlteriore" for features; boolean values are also keyed by their
        /// true/false state.
        /// </summary>
        private AssociationKeyRepository assKey;

        /// <summary>
        /// When false, missing remote features and values are not created, but a definition without
        /// a remote feature still has its values processed.
        /// </summary>
        private bool should_insert = false;
        /// <summary>
        /// When false, remote records that already exist are left as they are, apart from values
        /// whose local text list is empty, which are deleted regardless.
        /// </summary>
        private bool should_update = false;

        /// <summary>
        /// All clients take their host and API key from Program, so those must be set before an
        /// instance is built.
        /// </summary>
        public SincronizzatoreDatiAggiuntivi(bool should_insert, bool should_update)
        {
            featureFactory = new ProductFeatureFactory(Program.Host, Program.APIKey, string.Empty);
            featureValueFactory = new ProductFeatureValueFactory(Program.Host, Program.APIKey, string.Empty);
            assKey = new AssociationKeyRepository(Program.ConnectionString);
            this.should_insert = should_insert;
            this.should_update = should_update;
        }

        /// <summary>
        /// Loads the definitions tied to one article and syncs each with that article id, which is
        /// passed on to the value lookup; a null list is logged and ends the call.
        /// </summary>
        public void SincronizzaAnagraficaDatiAggiuntiviArticolo(int idArticolo)
        {
            List<DefinizioneDatoAggiuntivo> definizioni = RepositoryDatiAggiuntivi.GetDefinizioneDatiAggiuntiviPerArticolo(idArticolo);
            if (definizioni == null)
            {
                logger.Info("Nessuna definizione di dato aggiuntivo reperita per l'articolo con id " + idArticolo);
                return;
            }
            foreach (DefinizioneDatoAggiuntivo def in definizioni)
            {
                SincronizzaAnagrafica(def, idArticolo);
            }
        }

        /// <summary>
        /// Syncs one definition looked up by id, with no article id; a null result is logged and
        /// skipped by the private sync.
        /// </summary>
        public void SincronizzaAnagraficaDatiAggiuntivi(int idDefinizione)
        {
            DefinizioneDatoAggiuntivo def = RepositoryDatiAggiuntivi.GetDefinizioneDatoAggiuntivo(idDefinizione);
            SincronizzaAnagrafica(def);
        }

        /// <summary>
        /// Same as above for a definition object the caller has already loaded.
        /// </summary>
        public void Sincronizza(DefinizioneDatoAggiuntivo definizione)
        {
            SincronizzaAnagrafica(definizione);
        }

        /// <summary>
        /// Reconciles one definition with its PrestaShop feature, then syncs its values;
        /// idArticolo, when given, goes to the value lookup and to the log messages.
        /// </summary>
        private void SincronizzaAnagrafica(DefinizioneDatoAggiuntivo definizione, int? idArticolo = null)
        {
            product_feature feature = null;
            if (definizione == null)
            {
                logger.Warn("Definizione di dato aggiuntivo NULL per l'articolo con id " + idArticolo);
                return;
            }
            // A stored remote key is checked first. A connection failure or timeout, recognised
            // only by the exception text, is swallowed after a pause of 5 or 3 seconds, leaving
            // feature null so that the retry below runs; any other ApplicationException
            // propagates.
            if (definizione.ChiaveRemota != null)
            {
                try
                {
                    feature = featureFactory.Get((long)definizione.ChiaveRemota);
                }
                catch (ApplicationException ex)
                {
                    if (ex.Message.ToUpper().Contains("IMPOSSIBILE EFFETTUARE LA CONNESSIONE AL SERVER REMOTO"))
                    {
                        logger.Warn("Impossibile effettuare la connessione al server remoto. Attendo 5 secondi prima di inviare la prossima richiesta.");
                        Thread.Sleep(5000);
                    }
                    else if (ex.Message.ToUpper().Contains("TIMEOUT"))
                    {
                        logger.Warn("Il server non ha risposto entro il tempo limite. Attendo 3 secondi prima di inviare la prossima richiesta.");
                        Thread.Sleep(3000);
                    }
                    else
                    {
                        throw;
                    }
                }
                // Single retry after 10 seconds; this call is outside the try, so its exceptions
                // reach the caller. Example: a timeout waits 3 s, then 10 s, then asks once more.
                if (feature == null)
                {
                    logger.Warn("La definizione del dato ulteriore '" + definizione.ChiaveLocale + "' è associata alla chiave di PrestaShop '" + definizione.ChiaveRemota + "', ma il web service non ha restituito dati. Attendo 10 secondi e chiedo nuovamente al web service.");
                    Thread.Sleep(10000);
                    feature = featureFactory.Get((long)definizione.ChiaveRemota);
                }
            }
            // Still no feature: the stale association is dropped and the local key cleared, so the
            // definition is treated from here on as never exported.
            if (feature == null)
            {
                if (definizione.ChiaveRemota != null)
                {
                    logger.Warn("La definizione del dato ulteriore '" + definizione.ChiaveLocale + "' è associata alla chiave di PrestaShop '" + definizione.ChiaveRemota + "', ma il web service non ha restituito dati.");
                    assKey.RemoveAssociationKey("DefinizioneDatoUlteriore", (int)definizione.ChiaveRemota);
                    definizione.ChiaveRemota = null;
                }
                // The id returned by Add becomes the local ChiaveRemota before the values are
                // synced, because each value's id_feature is read from it.
                if (should_insert)
                {
                    feature = ConvertiDaDueAPrestashop(definizione);
                    product_feature retFeature = featureFactory.Add(feature);
                    Program.SyncOccured();
                    definizione.ChiaveRemota = Convert.ToInt32(retFeature.id);
                    assKey.SetAssociationKey(definizione.ChiaveLocale, Convert.ToInt32((long)retFeature.id), "DefinizioneDatoUlteriore");
                }
            }
            else if (should_update)
            {
                // The fetched feature is discarded, not merged: the update is built only from the
                // local definition.
                feature = ConvertiDaDueAPrestashop(definizione);
                featureFactory.Update(feature);
                Program.SyncOccured();
            }
            // Values are processed even when the feature could not be found or created.
            List<ValoreDatoAggiuntivo> valori = RepositoryDatiAggiuntivi.GetValoriPerDefinizione(definizione, idArticolo);
            if (valori == null)
            {
                logger.Info("Nessun dato aggiuntivo reperito per l'articolo con id " + idArticolo);
                return;
            }
            foreach (ValoreDatoAggiuntivo val in valori)
            {
                SincronizzaAnagrafica(val);
            }
        }

        /// <summary>
        /// Viene convertito il solo ID e il nome del dato ulteriore.
        /// Questa non è una vera e propria sincronizzazione.
        /// </summary>
        /// <param name="definizione"></param>
        private product_feature ConvertiDaDueAPrestashop(DefinizioneDatoAggiuntivo definizione)
        {
            product_feature toRet = new product_feature();
            if (definizione == null)
            {
                logger.Info("ConvertiDaDueAPrestashop-> definizione dato aggiuntivo null");
            }
            // id stays null for a definition not yet exported.
            toRet.id = (long?)definizione.ChiaveRemota;

            // Only names with non-blank text and a known language are kept. The full code is tried
            // first, then its first two letters; for example, "it-IT" missing from
            // Program.Languages falls back to the "it" entry.
            definizione.Nome.Where(name => !String.IsNullOrWhiteSpace(name.localized_string) && (Program.Languages.ContainsKey(name.language_code) || Program.Languages.ContainsKey(name.language_code.Substring(0, 2)))).ToList().ForEach(name =>
            {
                PrestaSharp.Entities.AuxEntities.language language = new PrestaSharp.Entities.AuxEntities.language();
                if (Program.Languages.ContainsKey(name.language_code))
                {
                    language.id = Program.Languages[name.language_code];
                }
                else
                {
                    language.id = Program.Languages[name.language_code.Substring(0, 2)];
                }
                language.Value = name.localized_string;
                toRet.name.Add(language);
            });
            return toRet;
        }

        /// <summary>
        /// Mirrors the definition sync for one value, with a 5-second retry. It adds a branch that
        /// deletes the remote value when the local text list is empty.
        /// </summary>
        private void SincronizzaAnagrafica(ValoreDatoAggiuntivo valore)
        {
            product_feature_value featureValue = null;
            if (valore == null)
            {
                logger.Info("SincronizzaAnagrafica-> definizione valore dato aggiuntivo null");
                return;
            }
            if (valore.ChiaveRemota != null)
            {
                try
                {
                    featureValue = featureValueFactory.Get((long)valore.ChiaveRemota);
                }
                catch (ApplicationException ex)
                {
                    if (ex.Message.ToUpper().Contains("IMPOSSIBILE EFFETTUARE LA CONNESSIONE AL SERVER REMOTO"))
                    {
                        logger.Warn("Impossibile effettuare la connessione al server remoto. Attendo 5 secondi prima di inviare la prossima richiesta.");
                        Thread.Sleep(5000);
                    }
                    else if (ex.Message.ToUpper().Contains("TIMEOUT"))
                    {
                        logger.Warn("Il server non ha risposto entro il tempo limite. Attendo 3 secondi prima di inviare la prossima richiesta.");
                        Thread.Sleep(3000);
                    }
                    else
                    {
                        throw;
                    }
                }
                // The retry runs once and outside the try, so its exceptions propagate.
                if (featureValue == null)
                {
                    logger.Warn("Il dato ulteriore '" + valore.ChiaveLocale + "' è associato alla chiave di PrestaShop '" + valore.ChiaveRemota + "' , ma il web service non ha restituito dati. Attendo 5 secondi e chiedo nuovamente al web service.");
                    Thread.Sleep(5000);
                    featureValue = featureValueFactory.Get((long)valore.ChiaveRemota);
                }
            }
            if (featureValue == null)
            {
                // La anagrafica è ancora inesistente
                if (valore.Valore.Count > 0 || valore.ChiaveRemota != null)
                {
                    // Per coerenza con la sincronizzazione contraria anche
                    // il booleano deve poter attuare tutte le operazioni
                    // standard di sincronizzazione uppdate, insert, ecc...
                    string tableName = GetEntityString(valore);
                    // Boolean values are associated under their true/false state too, so removal
                    // must pass the same flag; IsTrue reads Valore[0], hence the Count check.
                    if (valore.ChiaveRemota != null)
                    {
                        logger.Warn("Il dato ulteriore '" + valore.ChiaveLocale + "' è associato alla chiave di PrestaShop '" + valore.ChiaveRemota + "' , ma il web service non ha restituito dati.");
                        if (valore.Definizione.TipoRappresentazione == (byte)TipiRappresentazioneDatoAggiuntivo.SI_NO && valore.Valore.Count > 0)
                        {
                            bool isTrue = IsTrue(valore);
                            assKey.RemoveAssociationKey(tableName, isTrue, (int)valore.ChiaveRemota);
                        }
                        else
                        {

                            assKey.RemoveAssociationKey(tableName, (int)valore.ChiaveRemota);
                        }

                        // Clearing the key makes the converter below send a null id.
                        valore.ChiaveRemota = null;
                    }
                    if (should_insert)
                    {
                        featureValue = ConvertiDaDueAPrestashop(valore);
                        // A value with no usable localized text is not sent, and its association,
                        // if any, has already been removed above.
                        if (featureValue.value.Count == 0)
                        {
                            return;
                        }
                        product_feature_value retFeatureValue = featureValueFactory.Add(featureValue);
                        Program.SyncOccured();

                        // Reaching this point implies at least one usable entry, because an empty
                        // filtered list returned earlier, so IsTrue can read Valore[0].
                        if (valore.Definizione.TipoRappresentazione == (byte)TipiRappresentazioneDatoAggiuntivo.SI_NO)
                        {
                            bool isTrue = IsTrue(valore);
                            assKey.SetAssociationKey(valore.ChiaveLocale, Convert.ToInt32(retFeatureValue.id.Value), isTrue, tableName);                            
                        }
                        else
                        {
                            assKey.SetAssociationKey(valore.ChiaveLocale, Convert.ToInt32(retFeatureValue.id.Value), tableName);                            
                        }
                    }
                }
            }
            else if (featureValue != null && valore.Valore.Count > 0)
            {
                // An existing value with local text is overwritten only when updating is enabled;
                // with it disabled nothing happens, not even deletion.
                if (should_update)
                {
                    featureValue = ConvertiDaDueAPrestashop(valore);
                    featureValueFactory.Update(featureValue);
                    Program.SyncOccured();
                }
            }
            // Se sulla anagrafica esiste un dato ulteriore vuoto (sull'anagrafica non vi è alcun valore)
            else if (featureValue != null)
            {
                // An existing remote value with no local text is deleted whatever the flags. Since
                // Valore is empty here, the SI_NO test below is false and the plain removal
                // overload runs.
                featureValueFactory.Delete(featureValue.id.Value);
                string tableName = GetEntityString(valore);
                if (valore.ChiaveRemota != null)
                {                   
                    if (valore.Definizione.TipoRappresentazione == (byte)TipiRappresentazioneDatoAggiuntivo.SI_NO && valore.Valore.Count > 0)
                    {
                        bool isTrue = IsTrue(valore);
                        assKey.RemoveAssociationKey(tableName, isTrue, (int)valore.ChiaveRemota);
                    }
                    else
                    {
                        assKey.RemoveAssociationKey(tableName, (int)valore.ChiaveRemota);
                    }
                    
                    valore.ChiaveRemota = null;
                }
            }
        }

        /// <summary>
        /// True when the first entry reads "1", "true" or "vero" ignoring case; for example, "TRUE"
        /// gives true and "yes" gives false. The list must be non-empty.
        /// </summary>
        private bool IsTrue(ValoreDatoAggiuntivo valore)
        {
            return "1".Equals(valore.Valore[0].localized_string, StringComparison.InvariantCultureIgnoreCase)
                    || "true".Equals(valore.Valore[0].localized_string, StringComparison.InvariantCultureIgnoreCase)
                    || "vero".Equals(valore.Valore[0].localized_string, StringComparison.InvariantCultureIgnoreCase);
        }

        /// <summary>
        /// Maps the definition's representation type to the association table name: SI_NO goes to
        /// the Boolean table, both combo kinds to the predefined table, and anything else to the
        /// generic one.
        /// </summary>
        private string GetEntityString(ValoreDatoAggiuntivo valore)
        {
            string tableName = "ValoreDatoUlteriore";
            if (valore.Definizione.TipoRappresentazione == (byte)TipiRappresentazioneDatoAggiuntivo.SI_NO)
            {
                tableName = "ValoreDatoUlterioreBoolean";
            }
            else if (valore.Definizione.TipoRappresentazione == (byte)TipiRappresentazioneDatoAggiuntivo.COMBO_C_INSERIMENTO
                        || valore.Definizione.TipoRappresentazione == (byte)TipiRappresentazioneDatoAggiuntivo.COMBO_S_INSERIMENTO)
            {
                tableName = "ValoreDatoUlteriorePredefinito";
            }
            return tableName;
        }

        private product_feature_value ConvertiDaDueAPrestashop(ValoreDatoAggiuntivo valore)
        {
            product_feature_value toRet = new product_feature_value();
            if (valore == null)
            {
                logger.Info("ConvertiDaDueAPrestashop -> valore dato aggiuntivo null");
            }
            // id_feature comes from the definition's remote key, so the definition must be synced
            // first, as the definition sync does before calling this.
            toRet.id = (long?)valore.ChiaveRemota;
            toRet.id_feature = (long?)valore.Definizione.ChiaveRemota;
            // custom is 0 for predefined values and 1 for free ones.
            if (valore.Predefinito)
            {
                toRet.custom = 0;
            }
            else
            {
                toRet.custom = 1;
            }
            valore.Valore.Where(val => !String.IsNullOrWhiteSpace(val.localized_string) && (Program.Languages.ContainsKey(val.language_code) || Program.Languages.ContainsKey(val.language_code.Substring(0, 2)))).ToList().ForEach(val =>
            {
                PrestaSharp.Entities.AuxEntities.language language = new PrestaSharp.Entities.AuxEntities.language();
                if (Program.Languages.ContainsKey(val.language_code))
                {
                    language.id = Program.Languages[val.language_code];
                }
                else
                {
                    language.id = Program.Languages[val.language_code.Substring(0, 2)];
                }
                language.Value = val.localized_string;
                toRet.value.Add(language);
            });
            return toRet;
        }
    }
}
