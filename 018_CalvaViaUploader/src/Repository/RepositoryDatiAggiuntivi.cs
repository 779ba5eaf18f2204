/*
 * Loads DatoAggiuntivo definitions and their values from local stored procedures and attaches
 * localized names and values to them. Each definition query builds DefinizioneDatoAggiuntivo
 * objects and disposes its connection. It then runs one localization query per definition through
 * SettaStringheLocalizzate, each on a fresh connection. GetValoriPerDefinizione builds the values
 * of a definition. Depending on the definition's TipoCampo and TipoRappresentazione pair, each
 * value gets either a single it-IT string from the value row or a list from a second query. All
 * methods read Program.ConnectionString and keep no state of their own.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using CalvaViaUploader.Entities;
using CalvaViaUploader.Helper;

namespace CalvaViaUploader.Repository
{
    public static class RepositoryDatiAggiuntivi
    {
        /// <summary>
        /// Returns the definitions attached to one product, with ChiaveRemota null wherever
        /// idRemotoDefinizione is DBNull. Names are filled only after the reader and connection are
        /// disposed, with one extra query per definition. An empty result gives an empty list and
        /// no extra queries.
        /// </summary>
        public static List<DefinizioneDatoAggiuntivo> GetDefinizioneDatiAggiuntiviPerArticolo(int idArticolo)
        {
            var definizioniDatiAggiuntivi = new List<DefinizioneDatoAggiuntivo>();

            using (var conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();

                // Costruisce la query.
                using (var cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getDefinizioniDatiAggiuntiviProdotto";

                    cmd.Parameters.AddWithValue("@IdProdotto", idArticolo);

                    using (var dr = cmd.ExecuteReader())
                        while (dr.Read())
                        {
                            var definizione = new DefinizioneDatoAggiuntivo
                                              {
                                                  ChiaveLocale = Convert.ToInt32(dr["idLocaleDefinizione"]),
                                                  TipoCampo = Convert.ToInt32(dr["TipoCampo"]),
                                                  TipoRappresentazione = Convert.ToInt32(dr["TipoRappresentazione"]),
                                              };

                            if (!DBNull.Value.Equals(dr["idRemotoDefinizione"]))
                                definizione.ChiaveRemota = Convert.ToInt32(dr["idRemotoDefinizione"]);

                            definizioniDatiAggiuntivi.Add(definizione);
                        }
                }
            }

            definizioniDatiAggiuntivi.ForEach(SettaStringheLocalizzate);

            return definizioniDatiAggiuntivi;
        }

        /// <summary>
        /// Uses the same mapping and name localization as the per-product method, but for all
        /// definitions and without a product parameter.
        /// </summary>
        public static List<DefinizioneDatoAggiuntivo> GetDefinizioniDatiAggiuntivi()
        {
            var definizioniDatiAggiuntivi = new List<DefinizioneDatoAggiuntivo>();

            using (var conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();

                // Costruisce la query.
                using (var cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getDefinizioniDatiAggiuntivi";

                    using (var dr = cmd.ExecuteReader())
                        while (dr.Read())
                        {
                            var definizione = new DefinizioneDatoAggiuntivo
                                              {
                                                  ChiaveLocale = Convert.ToInt32(dr["idLocaleDefinizione"]),
                                                  TipoCampo = Convert.ToInt32(dr["TipoCampo"]),
                                                  TipoRappresentazione = Convert.ToInt32(dr["TipoRappresentazione"]),
                                              };

                            if (!DBNull.Value.Equals(dr["idRemotoDefinizione"]))
                                definizione.ChiaveRemota = Convert.ToInt32(dr["idRemotoDefinizione"]);

                            definizioniDatiAggiuntivi.Add(definizione);
                        }
                }
            }

            definizioniDatiAggiuntivi.ForEach(SettaStringheLocalizzate);

            return definizioniDatiAggiuntivi;
        }

        /// <summary>
        /// Reads at most the first row for the id. It returns null when there is none, and in that
        /// case no localization query runs.
        /// </summary>
        public static DefinizioneDatoAggiuntivo GetDefinizioneDatoAggiuntivo(int idDefinizione)
        {
            DefinizioneDatoAggiuntivo definizioneDatoAggiuntivo = null;

            using (var conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();

                // Costruisce la query.
                using (var cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getDefinizioneDatoAggiuntivo";

                    cmd.Parameters.AddWithValue("@IdDefinizione", idDefinizione);

                    using (var dr = cmd.ExecuteReader())
                        if (dr.Read())
                        {
                            definizioneDatoAggiuntivo = new DefinizioneDatoAggiuntivo
                                                        {
                                                            ChiaveLocale = Convert.ToInt32(dr["idLocaleDefinizione"]),
                                                            TipoCampo = Convert.ToInt32(dr["TipoCampo"]),
                                                            TipoRappresentazione = Convert.ToInt32(dr["TipoRappresentazione"]),
                                                        };

                            if (!DBNull.Value.Equals(dr["idRemotoDefinizione"]))
                                definizioneDatoAggiuntivo.ChiaveRemota = Convert.ToInt32(dr["idRemotoDefinizione"]);
                        }
                }
            }

            if (definizioneDatoAggiuntivo != null)
                SettaStringheLocalizzate(definizioneDatoAggiuntivo);

            return definizioneDatoAggiuntivo;
        }

        /// <summary>
        /// Replaces Nome with the localized names for the definition's ChiaveLocale. Rows whose
        /// Nome is DBNull, empty or whitespace are skipped, since the as cast turns DBNull into
        /// null. A definition with no usable name therefore ends up with an empty list, never null.
        /// Each kept name passes through StringHelper.ToFeatureName.
        /// </summary>
        private static void SettaStringheLocalizzate(DefinizioneDatoAggiuntivo definizione)
        {
            var localizzazioni = new List<LocalizedString>();

            using (var conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();

                // Costruisce la query.
                using (var cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getLocalizzazioneDefinizioneDatiAggiuntivi";

                    cmd.Parameters.AddWithValue("@IdDefinizione", definizione.ChiaveLocale);

                    using (var dr = cmd.ExecuteReader())
                        while (dr.Read())
                        {
                            if (String.IsNullOrWhiteSpace(dr["Nome"] as String))
                                continue;

                            var localizzazione = new LocalizedString
                                                 {
                                                     language_code = dr["CultureName"] as String,
                                                     localized_string = StringHelper.ToFeatureName(dr["Nome"] as String),
                                                 };

                            localizzazioni.Add(localizzazione);
                        }
                }
            }

            definizione.Nome = localizzazioni;
        }

        public static List<ValoreDatoAggiuntivo> GetValoriPerDefinizione(DefinizioneDatoAggiuntivo definizione, int? idArticolo)
        {
            var valoriDatiAggiuntivi = new List<ValoreDatoAggiuntivo>();

            using (var conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();

                // Costruisce la query.
                using (var cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getValoriDatiAggiuntiviProdotto";
                    cmd.Parameters.AddWithValue("@IdDefinizione", definizione.ChiaveLocale);

                    if (idArticolo.HasValue && idArticolo > 0)
                        cmd.Parameters.AddWithValue("@IdProdotto", idArticolo.Value);

                    using (var dr = cmd.ExecuteReader())
                        while (dr.Read())
                        {
                            var valore = new ValoreDatoAggiuntivo
                                         {
                                             ChiaveLocale = Convert.ToInt32(dr["idLocaleValore"]),
                                             Predefinito = !Convert.ToBoolean(dr["custom"]),
                                             Definizione = definizione,
                                         };

                            if (!DBNull.Value.Equals(dr["idRemotoValore"]))
                                valore.ChiaveRemota = Convert.ToInt32(dr["idRemotoValore"]);

                            // For every TipoCampo/TipoRappresentazione pair except (4,1), (5,1)
                            // and (4,2), the value gets a single it-IT string from the valore
                            // column. For example, TipoCampo 3 with TipoRappresentazione 1 takes
                            // this branch, while (4,1) leaves Valore null here.
                            if (!(definizione.TipoCampo == 4 && definizione.TipoRappresentazione == 1) &&
                                !(definizione.TipoCampo == 5 && definizione.TipoRappresentazione == 1) &&
                                !(definizione.TipoCampo == 4 && definizione.TipoRappresentazione == 2))
                                valore.Valore = new List<LocalizedString>
                                                {
                                                    new LocalizedString
                                                    {
                                                        language_code = "it-IT",
                                                        localized_string = StringHelper.ToFeatureValue(dr["valore"] as String),
                                                     }
                                                };

                            valoriDatiAggiuntivi.Add(valore);
                        }
                }
            }

            // Values of the three pairs skipped above are localized here, after the reader is
            // closed, with one query per value. ToList materializes the filter so ForEach can run,
            // and the method-group conversion selects the ValoreDatoAggiuntivo overload.
            valoriDatiAggiuntivi.Where(valore =>
                                       (valore.Definizione.TipoCampo == 4 && valore.Definizione.TipoRappresentazione == 1) ||
                                       (valore.Definizione.TipoCampo == 5 && valore.Definizione.TipoRappresentazione == 1) ||
                                       (valore.Definizione.TipoCampo == 4 && valore.Definizione.TipoRappresentazione == 2))
            .ToList()
            .ForEach(SettaStringheLocalizzate);

            return valoriDatiAggiuntivi;
        }

        /// <summary>
        /// Fills Valore with the localized strings for the value's ChiaveLocale, passing
        /// Predefinito along with the id. A row whose mapping throws, for example inside
        /// ToFeatureValue, is left out while the others are kept. Valore ends up as a list,
        /// possibly empty, never null.
        /// </summary>
        private static void SettaStringheLocalizzate(ValoreDatoAggiuntivo valore)
        {
            var localizzazioni = new List<LocalizedString>();

            using (var conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();

                // Costruisce la query.
                using (var cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.StoredProcedure;
                    cmd.CommandText = "prestashop_interface.getLocalizzazioneValoriDatiAggiuntiviProdotto";

                    cmd.Parameters.AddWithValue("@IdValore", valore.ChiaveLocale);
                    cmd.Parameters.AddWithValue("@Predefinito", valore.Predefinito);

                    using (var dr = cmd.ExecuteReader())
                        while (dr.Read())
                        {
                            try
                            {
                                var localizzazione = new LocalizedString
                                                 {
                                                     language_code = dr["CultureName"] as String,
                                                     localized_string = StringHelper.ToFeatureValue(dr["Valore"] as String),
                                                 };

                                localizzazioni.Add(localizzazione);
                            }
                            catch (Exception)
                            {
                            }
                        }
                }
            }

            valore.Valore = localizzazioni;
        }
    }

    /// <summary>
    /// Holds a definition as loaded from the local database. ChiaveLocale is the local key and
    /// ChiaveRemota the remote one, or null when the result has none. Nome holds the localized
    /// names and stays null until SettaStringheLocalizzate runs.
    /// </summary>
    public class DefinizioneDatoAggiuntivo
    {
        public Int32 ChiaveLocale { get; set; }
        public Int32? ChiaveRemota { get; set; }
        public Int32 TipoCampo { get; set; }
        public Int32 TipoRappresentazione { get; set; }
        public List<LocalizedString> Nome { get; set; }
    }

    /// <summary>
    /// Holds one value of a definition. Definizione references the definition object passed to
    /// GetValoriPerDefinizione. Valore holds either the single it-IT string or the localized list,
    /// depending on the definition's type pair.
    /// </summary>
    public class ValoreDatoAggiuntivo
    {
        public Int32 ChiaveLocale { get; set; }
        public Int32? ChiaveRemota { get; set; }
        public DefinizioneDatoAggiuntivo Definizione { get; set; }
        public Boolean Predefinito { get; set; }
        public List<LocalizedString> Valore { get; set; }
    }
}
