/*
 * Reads and marks entries of a queue of pending web updates kept in SQL Server, and works out
 * which queued entries can be skipped. GetInfoAggiornamenti pulls the next entry through a stored
 * procedure, setProcessato flags an entry as done by its id, and CleanIrrilevantUpdates scans all
 * unprocessed entries and appends the ids of redundant ones to the public listaDaSkippare. That
 * list is the only state shared between calls, and it reflects only the CleanIrrilevantUpdates
 * calls made so far on the same instance. Each method opens and closes its own connection, so
 * connection state imposes no order between calls.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;

namespace CalvaViaUploader
{
    /// <summary>
    /// Each instance holds one connection string and one accumulating skip list; nothing here
    /// clears listaDaSkippare, so ids from repeated CleanIrrilevantUpdates calls on the same
    /// instance pile up.
    /// </summary>
    public class RepositoryAggiornamentoWeb
    {
        /// <summary>
        /// Used for every SqlConnection and for the LINQ to SQL data context; it is assigned only
        /// in the constructor.
        /// </summary>
        string connString;
        /// <summary>
        /// Ids of queue entries judged redundant by CleanIrrilevantUpdates; it is public so callers
        /// can read it after that call.
        /// </summary>
        public List<int> listaDaSkippare = new List<int>();

        public RepositoryAggiornamentoWeb(string connString)
        {
            this.connString = connString;
        }

        /// <summary>
        /// Never returns null: when the stored procedure yields no row, the result is the freshly
        /// constructed AggiornamentoWeb with none of the reader values assigned.
        /// </summary>
        public AggiornamentoWeb GetInfoAggiornamenti()
        {
            var aggiornamentoWeb = new AggiornamentoWeb();
            using (var connection = new SqlConnection(connString))
            {
                connection.Open();
                using (var command = connection.CreateCommand())
                {
                    command.CommandType = System.Data.CommandType.StoredProcedure;
                    // The procedure is called with no parameters, so which entry counts as next is
                    // decided entirely on the database side.
                    command.CommandText = "prestashop_interface.getNextSyncInfo";

                    using (SqlDataReader reader = command.ExecuteReader())
                    {
                        // Only the first row is read; any further rows in the result are ignored.
                        if (reader.Read()) //[id],[idTipoDato],[idTipoOperazione],[Codice1],[Codice2],[Descrizione],[ChangedIMG],[Processato]
                        {
                            // Convert.ToInt32 and the bool casts throw if their column holds
                            // DBNull, while the as string casts turn DBNull into null, so only
                            // Codice1, Codice2 and Descrizione tolerate missing values.
                            AggiornamentoWeb aggWeb = new AggiornamentoWeb
                            {
                                Id = Convert.ToInt32(reader["id"]),
                                Tipodato = Convert.ToInt32(reader["idTipoDato"]),
                                TipoOperazione = Convert.ToInt32(reader["idTipoOperazione"]),
                                Codice1 = reader["Codice1"] as string,
                                Codice2 = reader["Codice2"] as string,
                              Descrizione = reader["Descrizione"] as string,
                                ChangedIMG = (bool)reader["ChangedIMG"],
                                Processato = (bool)reader["Processato"]
                            };
                            aggiornamentoWeb = aggWeb;
                        }
                    }
                }
            }
            return aggiornamentoWeb;
        }
        /// <summary>
        /// Sets Processato to 1 on the row whose id matches; if no row matches, the update affects
        /// zero rows and no error is raised.
        /// </summary>
        public void setProcessato(AggiornamentoWeb aggWeb)
        {
            using (var connection = new SqlConnection(connString))
            {
                connection.Open();
                using (var command = connection.CreateCommand())
                {
                    string query = "update [dbo].[tabweb_Aggiornamenti] set Processato =1 where id = @id";

                    command.CommandText = query;
                    // The id is bound as a parameter instead of being concatenated into the SQL
                    // text.
                    command.Parameters.AddWithValue("@id", aggWeb.Id);
                    var result = command.ExecuteNonQuery();
                }
            }
        }
  

        /// <summary>
        /// Individua gli aggiornamenti non rilevanti tra quelli non processati
        /// e ne aggiunge gli id a listaDaSkippare.
        /// Per prodotti, clienti e categorie:
        /// se in coda c'è un Delete si tiene solo il primo Delete e si saltano gli altri Delete e gli Update;
        /// altrimenti si tiene solo l'ultimo Update.
        /// </summary>
        public void CleanIrrilevantUpdates()
        {
            // Every failure, including a failed database read, is swallowed by the outer catch,
            // leaving listaDaSkippare with whatever ids were added before the error.
            try
            {
                // The data context builds its own connection from the same connection string; the
                // query below runs when ToList is called.
                var dataContext = new UploaderDBDataDataContext(connString);

                //Prendo tutti gli aggiornamenti non processati
                List<tabWeb_Aggiornamenti> listaAggiornamenti = new List<tabWeb_Aggiornamenti>();
                // Ordering by id gives "first" and "last" their meaning below: the kept Delete is
                // the one with the lowest id and the kept Update the one with the highest.
                listaAggiornamenti = dataContext.tabWeb_Aggiornamenti.Where(w => w.Processato == false).OrderBy(w => w.id).ToList();
                ////
                //   PRODOTTI
                //
                List<tabWeb_Aggiornamenti> listaProdotti = listaAggiornamenti.Where(p => p.Codice2 != null && p.idTipoDato == (int)TipoDato.Prodotto)
                                                                .GroupBy(p => p.Codice2)
                                                                .Select(grp => grp.First())
                                                                .ToList();

                // GroupBy followed by First yields one representative row per distinct Codice2, so
                // the loop runs once per product key; rows with a null Codice2 are excluded and so
                // are never skipped.
                for (int i = 0; i < listaProdotti.Count; i++)
                {
                    try
                    {
                        // Re-scans the whole unprocessed list for this key, collecting every
                        // product entry with the same Codice2, still in id order.
                        List<tabWeb_Aggiornamenti> tabAgg = listaAggiornamenti.Where(g => g.Codice2 == listaProdotti[i].Codice2
                                                                                    && g.idTipoDato == (int)TipoDato.Prodotto).ToList();
                        List<tabWeb_Aggiornamenti> del = tabAgg.Where(g => g.idTipoOperazione == (int)TipoOperazione.Delete).ToList();

                        // del is a materialised list and is never null, so the branch depends only
                        // on whether at least one Delete is queued for this key.
                        if (del != null && del.Count > 0)
                        {
                            //Se ci sono + operazioni di delete salto tutte eccetto la prima

                            try
                            {
                                // Example: Deletes with ids 5 and 8 for the same product give del
                                // = [5, 8]; the entry with id 5 is kept and 8 is skipped.
                                listaDaSkippare.AddRange(del.Where(w=>w.id != del[0].id).Select(d => d.id).ToList());
                            }
                            catch (Exception)
                            {
                            }
                            //Gli update in coda insieme al delete vengono saltati
                            var OperazioneBeforeDelete = tabAgg.Where(g => g.idTipoOperazione == (int)TipoOperazione.Update).ToList();

                            try
                            {
                                // Every Update for the key is skipped here, whether its id is
                                // lower or higher than the kept Delete; entries whose operation is
                                // neither Delete nor Update are never added. Continuing the
                                // example, Updates 3 and 9 are both skipped, so only 5 remains.
                                listaDaSkippare.AddRange(OperazioneBeforeDelete.Select(d => d.id).ToList());
                            }
                            catch (Exception)
                            {
                            }


                        }
                        else
                        {
                            //Se ci sono + operazioni di update salto tutte tranne l'ultima
                            var updates = tabAgg.Where(g => g.idTipoOperazione == (int)TipoOperazione.Update).ToList();
                            if (updates != null && updates.Count > 1)
                            {
                                try
                                {
                                    // GetRange takes all but the last element. Example: Updates
                                    // with ids 3, 7, 9 give GetRange(0, 2) = [3, 7], which are
                                    // skipped while 9 is kept; with a single Update nothing is
                                    // skipped because of the Count > 1 test.
                                    listaDaSkippare.AddRange(updates.GetRange(0, updates.Count - 1).Select(d => d.id).ToList());
                                }
                                catch (Exception)
                                {
                                }
                            }
                        }
                    }
                    catch (Exception)
                    {
                    }
                }

                ////
                //   CLIENTI
                //
                List<tabWeb_Aggiornamenti> listaClienti = listaAggiornamenti.Where(p => p.Codice1 != null && p.idTipoDato == (int)TipoDato.Cliente)
                                                                .GroupBy(p => p.Codice1)
                                                                .Select(grp => grp.First())
                                                                .ToList();
                // Clients follow the same rules as products but are keyed by Codice1 instead of
                // Codice2; rows with a null Codice1 are left out.
                for (int i = 0; i < listaClienti.Count; i++)
                {
                    try
                    {
                        List<tabWeb_Aggiornamenti> tabAgg = listaAggiornamenti.Where(g => g.Codice1 == listaClienti[i].Codice1
                                                                                    && g.idTipoDato == (int)TipoDato.Cliente).ToList();
                        List<tabWeb_Aggiornamenti> del = tabAgg.Where(g => g.idTipoOperazione == (int)TipoOperazione.Delete).ToList();

                        if (del != null && del.Count > 0)
                        {
                            //Se ci sono + operazioni di delete salto tutte eccetto la prima

                            try
                            {
                                listaDaSkippare.AddRange(del.Where(w => w.id != del[0].id).Select(d => d.id).ToList());
                            }
                            catch (Exception)
                            {
                            }
                            //Gli update in coda insieme al delete vengono saltati
                            var OperazioneBeforeDelete = tabAgg.Where(g => g.idTipoOperazione == (int)TipoOperazione.Update).ToList();

                            try
                            {
                                listaDaSkippare.AddRange(OperazioneBeforeDelete.Select(d => d.id).ToList());
                            }
                            catch (Exception)
                            {
                            }


                        }
                        else
                        {
                            //Se ci sono + operazioni di update salto tutte tranne l'ultima
                            var updates = tabAgg.Where(g => g.idTipoOperazione == (int)TipoOperazione.Update).ToList();
                            if (updates != null && updates.Count > 1)
                            {
                                try
                                {
                                    listaDaSkippare.AddRange(updates.GetRange(0, updates.Count - 1).Select(d => d.id).ToList());
                                }
                                catch (Exception)
                                {
                                }
                            }
                        }
                    }
                    catch (Exception)
                    {
                    }

                }


                ////
                //   CATEGORIE
                //
                List<tabWeb_Aggiornamenti> listaCat = listaAggiornamenti.Where(p => p.Codice1 != null && p.idTipoDato == (int)TipoDato.Categoria)
                                                                .GroupBy(p => p.Codice1)
                                                                .Select(grp => grp.First())
                                                                .ToList();
                // Categories repeat the client logic, also keyed by Codice1 but filtered on
                // TipoDato.Categoria, so a client and a category sharing a Codice1 are handled
                // independently.
                for (int i = 0; i < listaCat.Count; i++)
                {
                    try
                    {
                        List<tabWeb_Aggiornamenti> tabAgg = listaAggiornamenti.Where(g => g.Codice1 == listaCat[i].Codice1
                                                                                    && g.idTipoDato == (int)TipoDato.Categoria).ToList();
                        List<tabWeb_Aggiornamenti> del = tabAgg.Where(g => g.idTipoOperazione == (int)TipoOperazione.Delete).ToList();

                        if (del != null && del.Count > 0)
                        {
                            //Se ci sono + operazioni di delete salto tutte eccetto la prima

                            try
                            {
                                listaDaSkippare.AddRange(del.Where(w => w.id != del[0].id).Select(d => d.id).ToList());
                            }
                            catch (Exception)
                            {
                            }
                            //Gli update in coda insieme al delete vengono saltati
                            var OperazioneBeforeDelete = tabAgg.Where(g => g.idTipoOperazione == (int)TipoOperazione.Update).ToList();

                            try
                            {
                                listaDaSkippare.AddRange(OperazioneBeforeDelete.Select(d => d.id).ToList());
                            }
                            catch (Exception)
                            {
                            }


                        }
                        else
                        {
                            //Se ci sono + operazioni di update salto tutte tranne l'ultima
                            var updates = tabAgg.Where(g => g.idTipoOperazione == (int)TipoOperazione.Update).ToList();
                            if (updates != null && updates.Count > 1)
                            {
                                try
                                {
                                    listaDaSkippare.AddRange(updates.GetRange(0, updates.Count - 1).Select(d => d.id).ToList());
                                }
                                catch (Exception)
                                {
                                }
                            }
                        }
                    }
                    catch (Exception)
                    {
                    }

                }
            }
            catch (Exception)
            {
            }

        }
    }
}
