/*
 * Carries the variant combinations of a product (one per barcode with its variant values) to the shop:
 * removes those no longer in DUE, adds the new ones and updates the others, keeping the association of each
 * with its shop combination (entity "combinazioni"). Before a product is sent, VerificaValiditaVarianti
 * lists the barcodes of a product managed with variants that carry no variant value.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using CalvaViaUploader.Repository;
using Prestashop.Net.Api.Dal;
using Prestashop.Net.Api.Model;

namespace CalvaViaUploader.BusinessLogic
{
    public class SincronizzatoreCombinazioni
    {
        private static readonly log4net.ILog logger = log4net.LogManager.GetLogger(typeof(SincronizzatoreCombinazioni).Name);

        public const string ENTITY_NAME = "combinazioni";

        public class RisultatoVerificaValiditaVarianti
        {
            public string DescrizioneAnomalia { get; set; }
            public List<string> DescrizioneVariantiNonValide { get; set; }

            public RisultatoVerificaValiditaVarianti()
            {
                DescrizioneVariantiNonValide = new List<string>();
            }
        }

        private RepositoryCombinations repositoryCombinations;
        private CombinationDal combinationDal;
        private AssociationKeyRepository assKey;

        public SincronizzatoreCombinazioni()
        {
            repositoryCombinations = new RepositoryCombinations(Program.ConnectionString);
            combinationDal = new CombinationDal(Program.Host, Program.APIKey);
            assKey = new AssociationKeyRepository(Program.ConnectionString);
        }

        public static RisultatoVerificaValiditaVarianti VerificaValiditaVarianti(int idArticolo)
        {
            RisultatoVerificaValiditaVarianti risultato = new RisultatoVerificaValiditaVarianti();
            risultato.DescrizioneAnomalia = "L'articolo è gestito a varianti, ma i seguenti barcode non hanno alcuna variante:";

            using (SqlConnection conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();
                using (SqlCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandText = "select barcode from tabBarcode where idArticolo = @IdProdotto and (annullato is null or annullato = 0)"
                                    + " and isnull(idVariante1, 0) = 0 and isnull(idVariante2, 0) = 0 and isnull(idVariante3, 0) = 0";
                    cmd.Parameters.AddWithValue("@IdProdotto", idArticolo);
                    using (SqlDataReader dr = cmd.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            risultato.DescrizioneVariantiNonValide.Add(dr["barcode"] as string);
                        }
                    }
                }
            }

            return risultato;
        }

        public void SincronizzaCombinazioniProdotto(int idArticolo, List<string> listaPrefissi)
        {
            // Cancello le combinazioni che non esistono più.
            foreach (int idCombinazioneRemota in repositoryCombinations.getRemoteKeyOfCombinationThatNeedToBeDeleted(idArticolo))
            {
                try
                {
                    combinationDal.Delete(idCombinazioneRemota);
                }
                catch (ResourceNotFoundServiceException)
                {
                    logger.Info("Combinazione " + idCombinazioneRemota + " già assente in PrestaShop");
                }
                assKey.RemoveAssociationKey(ENTITY_NAME, idCombinazioneRemota);
                Program.SyncOccured();
            }

            // Aggiungo le nuove combinazioni.
            foreach (CombinationDetail combinazione in repositoryCombinations.getDetailsOfCombinationsThatNeedToBeAdded(idArticolo))
            {
                PreparaCombinazione(combinazione, listaPrefissi);
                CombinationDetail aggiunta = combinationDal.Insert(combinazione);
                if (aggiunta == null || aggiunta.Id == null)
                    throw new SynchException(string.Format("Non è stato possibile creare in PrestaShop la combinazione con barcode {0}", combinazione.Ean13));

                assKey.SetAssociationKey(idArticolo, aggiunta.Id.Value, ENTITY_NAME, combinazione.idVariante1, combinazione.idVariante2, combinazione.idVariante3, combinazione.Ean13);
                Program.SyncOccured();
            }

            // Aggiorno le combinazioni già presenti.
            foreach (CombinationDetail combinazione in repositoryCombinations.getDetailsOfCombinationsThatNeedToBeUpdated(idArticolo))
            {
                PreparaCombinazione(combinazione, listaPrefissi);
                combinationDal.Update(combinazione);
                Program.SyncOccured();
            }
        }

        private static void PreparaCombinazione(CombinationDetail combinazione, List<string> listaPrefissi)
        {
            if (combinazione.EcoTax == null)
                combinazione.EcoTax = 0;
            if (combinazione.Weight == null)
                combinazione.Weight = 0;

            // Con la gestione del campo reference (Amazon) il reference è il barcode senza il prefisso aziendale.
            if (listaPrefissi != null && !string.IsNullOrEmpty(combinazione.Ean13))
            {
                string prefisso = listaPrefissi.FirstOrDefault(p => !string.IsNullOrEmpty(p) && combinazione.Ean13.StartsWith(p));
                combinazione.Reference = prefisso == null ? combinazione.Ean13 : combinazione.Ean13.Substring(prefisso.Length);
            }
        }
    }
}
