/*
 * Pushes locally computed stock quantities to PrestaShop stock_available records for products that
 * have a remote id. The entry point maps the local article to its remote product through the
 * association table and asks the local database whether it has active variants. It then updates
 * either one stock record per remote combination or the product's single record. Quantities come
 * from stored procedures and are converted to integers before being sent, and each update is
 * followed by Program.SyncOccured. Every database helper opens and closes its own connection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CalvaViaUploader.Repository;
using PrestaSharp.Factories;
using System.Data;
using System.Data.SqlClient;
using PrestaSharp.Entities;
using CalvaViaUploader.Entities;

namespace CalvaViaUploader.BusinessLogic
{
    public class SincronizzatoreGiacenze
    {
        private static readonly log4net.ILog logger = log4net.LogManager.GetLogger(typeof(SincronizzatoreGiacenze).Name);

        private ProductFactory productFactory;
        private CombinationFactory combinationFactory;
        private StockAvailableFactory stockFactory;
        /// <summary>
        /// A second client used only for products without variants; it looks stock up by product id
        /// rather than by filter.
        /// </summary>
        private Prestashop.Net.Api.Dal.StockAvailableDal repositoryStockAvailable;

        private AssociationKeyRepository assKey;

        public SincronizzatoreGiacenze()
        {
            productFactory = new ProductFactory(Program.Host, Program.APIKey, string.Empty);
            combinationFactory = new CombinationFactory(Program.Host, Program.APIKey, string.Empty);
            stockFactory = new StockAvailableFactory(Program.Host, Program.APIKey, string.Empty);
            repositoryStockAvailable = new Prestashop.Net.Api.Dal.StockAvailableDal(Program.Host, Program.APIKey);
            assKey = new AssociationKeyRepository(Program.ConnectionString);
        }

        /// <summary>
        /// An article with no remote id under "articoli" is skipped silently, without logging.
        /// </summary>
        public void SincronizzaGiacenzeProdotto(int idProdottoLocale)
        {
            // Verifico se il prodotto è stato esportato
            int? idProdottoRemoto = assKey.GetRemoteIdBy(idProdottoLocale, "articoli");
            // If è stato esportato
            if (idProdottoRemoto != null && idProdottoRemoto.HasValue)
            {
                // Se il prodotto ha varianti
                if (ProdottoConVarianti(idProdottoLocale))
                {
                    // Sincronizzo le disponibilità delle combinazioni
                    SincronizzaGiacenzeProdottoConVarianti(idProdottoLocale, (int)idProdottoRemoto);
                }
                else
                {
                    // Se il prodotto non ha varianti, sincronizza la giacenza del prodotto
                    SincronizzaGiacenzaProdottoSenzaVarianti(idProdottoLocale, (int)idProdottoRemoto);
                }
            }
            // ELSE non è stato esportato
        }

        /// <summary>
        /// Combinations are read from PrestaShop, not from local data, so each remote combination
        /// id is what the local stored procedure is queried with; a null list is logged and ends
        /// the call.
        /// </summary>
        private void SincronizzaGiacenzeProdottoConVarianti(int idProdottoLocale, int idProdottoRemoto)
        {
            // Per ogni combinazione associata al prodotto selezionato
            Dictionary<string, string> filter = new Dictionary<string, string>();
            filter.Add("id_product", idProdottoRemoto.ToString());
            List<combination> combinazioni = combinationFactory.GetByFilter(filter, null, null);
            if (combinazioni == null)
            {
                logger.Info("Nessuna combibazione per il prodotto con id locale pari a " + idProdottoLocale);
                return;
            }
            foreach (combination combinazione in combinazioni)
            {
                SincronizzaGiacenzaCombinazione(idProdottoLocale, idProdottoRemoto, Convert.ToInt32(combinazione.id.Value));
            }
        }

        /// <summary>
        /// Only the first stock record matching product and combination is updated; when none
        /// exists the quantity is dropped with an info log. Convert.ToInt32 rounds half to even, so
        /// 2.5 becomes 2 and 3.5 becomes 4.
        /// </summary>
        private void SincronizzaGiacenzaCombinazione(int idProdottoLocale, int idProdottoRemoto, int idCombinazioneRemota)
        {
            // Leggo la disponibilità per la combinazione dalla tavola delle caratteristiche utilizzate
            decimal disponibilita = RecuperaDisponibilitaCombinazione(idProdottoLocale, idCombinazioneRemota);
            // Imposto il filtro sul prodotto e combinazione, uso il valore remoto
            Dictionary<string, string> filtro = new Dictionary<string, string>();
            filtro.Add("id_product", idProdottoRemoto.ToString());
            filtro.Add("id_product_attribute", idCombinazioneRemota.ToString());
            // Recupero le disponibilità per la combinazione
            stock_available giacenzaProdottoCombinazione = stockFactory.GetByFilter(filtro, null, null).FirstOrDefault();
            if (giacenzaProdottoCombinazione == null)
            {
                logger.Info("Nessuno stock per il prodotto con id locale pari a " + idProdottoLocale);
                return;
            }
            // Aggiorno il dato
            giacenzaProdottoCombinazione.quantity = Convert.ToInt32(disponibilita);
            // Invio la modifica
            stockFactory.Update(giacenzaProdottoCombinazione);
            Program.SyncOccured();
        }

        /// <summary>
        /// Returns 0 when the procedure yields no row or NULL, so a missing quantity sends zero
        /// stock. The scalar must be boxed as a double (a SQL float): the double-then-decimal cast
        /// unboxes it, and any other type throws InvalidCastException.
        /// </summary>
        private decimal RecuperaDisponibilitaCombinazione(int idProdottoLocale, int idCombinazioneRemota)
        {
            decimal disponibilita = 0;
            using (SqlConnection conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    comm.CommandType = CommandType.StoredProcedure;
                    comm.CommandText = "[prestashop_interface].[getQuantitaDisponibilePerCombinazione]";

                    comm.Parameters.AddWithValue("@idLocaleProdotto", idProdottoLocale);
                    comm.Parameters.AddWithValue("@idRemotoCombinazione", idCombinazioneRemota);

                    object retObj = comm.ExecuteScalar();
                    if (retObj != null && !DBNull.Value.Equals(retObj))
                    {
                        disponibilita = (decimal)(double)retObj;
                    }
                }
            }
            return disponibilita;
        }

        /// <summary>
        /// The data-access client returns the stock ids for the remote product; the first is
        /// loaded, overwritten and sent back. A null list is logged and skipped, while First needs
        /// at least one id.
        /// </summary>
        private void SincronizzaGiacenzaProdottoSenzaVarianti(int idProdottoLocale, int idProdottoRemoto)
        {
            decimal disponibilita = RecuperaDisponibilitaProdotto(idProdottoLocale);
            List<int> listaArticoli = repositoryStockAvailable.GetById(idProdottoRemoto);
            if (listaArticoli == null)
            {
                logger.Info("SincronizzaGiacenzaProdottoSenzaVarianti -> Nessuno stock per il prodotto con id locale pari a " + idProdottoLocale);
                return;
            }
            Prestashop.Net.Api.Model.StockAvailable giacenzaProdotto = repositoryStockAvailable.GetBy(listaArticoli.First());
            giacenzaProdotto.quantity = Convert.ToInt32(disponibilita);
            repositoryStockAvailable.Update(giacenzaProdotto);
            Program.SyncOccured();
        }

        /// <summary>
        /// Same contract as the combination lookup: NULL or no row gives 0, and the scalar must be
        /// a double.
        /// </summary>
        private decimal RecuperaDisponibilitaProdotto(int idProdottoLocale)
        {
            decimal disponibilita = 0;
            using (SqlConnection conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    comm.CommandType = CommandType.StoredProcedure;
                    comm.CommandText = "[prestashop_interface].[getQuantitaDisponibilePerProdotto]";
                    comm.Parameters.AddWithValue("@idLocaleProdotto", idProdottoLocale);
                    object retObj = comm.ExecuteScalar();
                    if (retObj != null && !DBNull.Value.Equals(retObj))
                    {
                        disponibilita = (decimal)(double)retObj;
                    }
                }
            }
            return disponibilita;
        }

        /// <summary>
        /// Any VariantiAttive above zero counts as having variants, and a NULL column counts as
        /// zero. A missing article row makes ExecuteScalar return null, which the fallback turns
        /// into false.
        /// </summary>
        private bool ProdottoConVarianti(int idProdottoLocale)
        {
            bool prodottoConVarianti = false;
            using (SqlConnection conn = new SqlConnection(Program.ConnectionString))
            {
                conn.Open();
                using (SqlCommand comm = conn.CreateCommand())
                {
                    comm.CommandType = CommandType.Text;
                    comm.CommandText = "SELECT CAST(CASE WHEN ISNULL(VariantiAttive, 0) > 0 THEN 1 ELSE 0 END AS BIT) AS ProdottoConVarianti FROM tabArticoli WHERE idArticolo = @idArticolo";
                    comm.Parameters.AddWithValue("@idArticolo", idProdottoLocale);
                    prodottoConVarianti = comm.ExecuteScalar() as bool? ?? false;
                }
            }
            return prodottoConVarianti;
        }

    }
}
