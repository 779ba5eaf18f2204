using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using zennoLia;
using log4net;
using Due.Data;
using Due.VisualBasic;
using Due.OrderMan.DAL;

namespace Due.OrderMan.Core.Entities
{
	using ORDMAN = Due.OrderMan.DAL.Due_OrderManDAL;

	public static class Due_ComandaUtils
	{
		static ILog _log = LogManager.GetLogger(typeof(Due_ComandaUtils));

		static zennoLia.Comanda comanda = null;

		static zennoLia.Comanda GetComanda()
		{
			return comanda
				?? (
					comanda = new zennoLia.ComandaClass()
				);
		}

		/// <summary>
		/// Carica una comanda assegnata alla giusta sala e col giusto tavolo 
		/// </summary>
		/// <param name="t">tavolo di cui caricare la comanda</param>
		/// <param name="listino">listino da usare per il caricamento della comanda</param>
		/// <returns>comanda del tavolo</returns>
		public static zennoLia.Comanda LoadComanda(this zennoLia.Tavolo t, zennoLia.ListinoPietanze listino)
		{
			if (t == null)
				throw new System.ArgumentNullException("t", "Unable to get a comanda for a null tavolo");

			if (listino == null)
				throw new System.ArgumentNullException("listino", "Unable to get a comanda for a null listino");

			bool modificaListino = true;
			bool confermaDefault = false;
			zennoLia.ordinamentoComanda ordinamento = zennoLia.ordinamentoComanda.Tutte;
			zennoLia.LinguaListino linguaAttiva = zennoLia.LinguaListino.linguaPrincFastBasic;

			int id = t.id;

			zennoLia.Comanda c = new zennoLia.ComandaClass();
			int comandaID = c.getComandaTavolo(ref id);

			if (comandaID <= 0)
			{
				//create new
				if (_log.IsInfoEnabled) _log.Info("Generating new order for table by ID=" + id);

				int idNewTable = t.id;
				int idNewSala = t.idSala;

				// Importante mettere il tavolo selezionato come nuovo tavolo associato alla comanda prima di creare una nuova comanda
				c.SetTavolo(t);

				c.creaNuovaComanda(ref idNewTable, ref idNewSala);

				c.SetListino(ref listino);

				if (_log.IsInfoEnabled) _log.Info("Order ID=" + c.GetId() + " for table by ID=" + id);
			}
			else
			{
				//load old one
				c.SetListino(ref listino);
				c.loadEx(ref comandaID, ref modificaListino, ref ordinamento, ref confermaDefault, ref linguaAttiva);

				if (_log.IsInfoEnabled) _log.Info("Opened existing order with ID=" + c.GetId() + " for table by ID=" + id);
			}

			return c;
		}

		/// <summary>
		/// Restituisce il numero di coperti in una comanda contando
		/// le righe la cui pietanza appartiene alla categoria coperti.
		/// </summary>
		/// <returns>Number of items</returns>
		public static int GetNumeroCoperti(this zennoLia.Comanda comanda)
		{
			if (comanda == null)
				return 0;
			return Due.VisualBasic.Due_VBACollectionUtils.ToList<zennoLia.RigaComanda>(comanda.GetRighe())
				.Count(r => r.pietanzaAssociata.idCategoria == ID_CATEGORIA_COPERTI);
		}

		public static int GetId(this zennoLia.Comanda comanda)
		{
			if (comanda == null)
				throw new System.ArgumentNullException("comanda", "Cannot get a null comanda ID");

			return comanda.id;
		}

		public static long GetIdNuovoConto(System.Data.IDbConnection conn)
		{
			long val = Due_DbUtils
				.ExecuteScalar<long>("Select max(idConto) as 'maxConto' from PIZ_tabContiPDA", conn, 0L);
			return val + 1;
		}

		public static long GetIdTavoloNuovaRichiestaConto(System.Data.IDbConnection conn)
		{
			long valIdTavolo = Due_DbUtils
				.ExecuteScalar<long>("Select min(idTavolo) as 'minIdTavolo' from PIZ_tabComande", conn, 0L);
			return valIdTavolo != 0 ?
				(valIdTavolo < -1) ? valIdTavolo - 1 : -2 : -2;
		}

		/// <summary>
		/// Ottiene l'esatto importo che corrisponde alla quantita
		/// totale di un piatto
		/// </summary>
		/// <param name="item">riga comanda</param>
		/// <returns>importo corrispondente alla quantita</returns>
		public static decimal GetMoneyByTotalQuantity(this zennoLia.RigaComanda item)
		{
			return (decimal)item.ImportoTotale_Riga;
		}

		/// <summary>
		/// Ottiene l'importo che corrisponde alla quantita di un solo pezzo
		/// del piatto anzichè l'intera quantità.
		/// </summary>
		/// <param name="item">riga comanda</param>
		/// <returns>importo corrispondente sfruttando l'approssimazione dei decimali</returns>
		public static decimal GetMoneyByUnitQuantity(this zennoLia.RigaComanda item)
		{
			return (decimal)item.ImportoTotale_Riga / (decimal)item.qta;
		}

		/// <summary>
		/// Ottiene l'esatto importo di tutto il contenuto di una lista
		/// </summary>
		/// <param name="righe">lista di righe di cui ottenere l'importo</param>
		/// <returns>importo totale</returns>
		public static decimal GetTotalMoney(this List<zennoLia.RigaComanda> righe)
		{
			decimal totImporto = 0;
			foreach (zennoLia.RigaComanda item in righe)
			{
				decimal moneyByTotalQty = item.GetMoneyByTotalQuantity();
				totImporto += moneyByTotalQty;
			}
			return totImporto;
		}


		/// <summary>
		/// Ottiene l'esatto importo di tutto il contenuto di una lista che
		/// prevede una chiave con associate tipi RigaComanda e il numero dei
		/// raggruppamenti
		/// </summary>
		/// <param name="righe">lista di righe di cui ottenere l'importo</param>
		/// <returns>importo totale</returns>
		public static decimal GetTotalMoney(this List<System.Collections.Generic.KeyValuePair<zennoLia.RigaComanda, int>> righe)
		{
			decimal totImporto = 0;
			foreach (System.Collections.Generic.KeyValuePair<zennoLia.RigaComanda, int> item in righe)
			{
				zennoLia.RigaComanda rig = item.Key;
				double importoUnita = (double)(rig.ImportoTotale_Riga / rig.qta);
				double qtaRperigiGroup = (double)item.Value;
				decimal moneyByTotalQty = (decimal)(importoUnita * qtaRperigiGroup);
				totImporto += moneyByTotalQty;
			}
			return totImporto;
		}

		/// <summary>
		/// Ottiene la quantita totale di qualsiasi riga comanda che possa fornire
		/// la quantita associata ad essa inserisce in una lista
		/// </summary>
		/// <param name="righe">lista di righe comanda su cui ottenere la quantita</param>
		/// <returns></returns>
		public static decimal GetTotalQty(this List<KeyValuePair<zennoLia.RigaComanda, int>> righe)
		{
			int totImporto = 0;
			foreach (KeyValuePair<zennoLia.RigaComanda, int> item in righe)
			{
				totImporto += item.Value;
			}
			return totImporto;
		}


		public static void Debug(this ILog log, zennoLia.Comanda comanda, string msg)
		{
			log.Debug("Comanda " + (comanda != null
				? comanda.id.ToString()
				: "UNKNOW") + ": " + msg);
		}

		public static void Warn(this ILog log, zennoLia.Comanda comanda, string msg)
		{
			log.Warn("Comanda " + (comanda != null
				? comanda.id.ToString()
				: "UNKNOW") + ": " + msg);
		}

		public static void Info(this ILog log, zennoLia.Comanda comanda, string msg)
		{
			log.Info("Comanda " + (comanda != null
				? comanda.id.ToString()
				: "UNKNOW") + ": " + msg);
		}

		#region Getters

		public static decimal GetTotalMoney(this zennoLia.Comanda c)
		{
			if (c == null)
				return 0;
			return Due.VisualBasic.Due_VBACollectionUtils.ToList<zennoLia.RigaComanda>(GetRighe(c)).GetTotalMoney();
		}

		/// <summary>
		/// Ottiene il valore della comanda passata moltiplicando
		/// l'importo della comanda per il fattore indicato.
		/// </summary>
		/// <param name="c">comanda da cui ottenere l'importo</param>
		/// <param name="conversionFactor">fattore per cui moltiplicare l'importo</param>
		/// <returns>importo modificato</returns>
		public static decimal GetTotalMoney(this zennoLia.Comanda c, decimal conversionFactor)
		{
			if (c == null)
				return 0;
			return GetTotalMoney(c) * conversionFactor;
		}

		/// <summary>
		/// Ottiene le righe di una comanda da easypos
		/// </summary>
		/// <param name="c">riga comanda</param>
		/// <returns>collection delle righe della comanda</returns>
		public static VBA.Collection GetRighe(this zennoLia.Comanda c)
		{
			if (c == null)
				return null;
			return c.Righe;
		}

		public static List<zennoLia.RigaComanda> GetListaRighe(this zennoLia.Comanda c)
		{
			List<RigaComanda> listeDiRigheDiComanda = new List<RigaComanda>();
			if(c != null)
			{
				foreach(RigaComanda rigaComanda in c.Righe)
				{
					listeDiRigheDiComanda.Add(rigaComanda);
				}
			}
			
			return listeDiRigheDiComanda;
		}

		public static int GetNumeroComanda(this zennoLia.Comanda c)
		{
			if (c == null)
				return -1;
			return c.numeroComanda;
		}

		/// <summary>
		/// Restituisce lo stato del tavolo associato alla comanda in questione
		/// </summary>
		/// <param name="c">comanda da cui ottenere lo stato</param>
		/// <returns>stato del tavolo</returns>
		public static zennoLia.statiTavolo GetStatoTavolo(this zennoLia.Comanda c)
		{
			zennoLia.Tavolo tavolo = c.GetTavolo();
			if (tavolo == null)
				throw new ArgumentException("Cannot ge table state without a valid table inside the order", "c");
			return tavolo.statoTavolo;
		}

		public static List<zennoLia.RigaComanda> GetRighe(this zennoLia.Comanda c, int idPietanza)
		{
			List<zennoLia.RigaComanda> lstRighe = new List<zennoLia.RigaComanda>();
			if (c == null)
				return lstRighe;

			foreach (zennoLia.RigaComanda item in c.Righe)
			{
				if (item != null && item.pietanzaAssociata != null && item.pietanzaAssociata.id == idPietanza)
				{
					lstRighe.Add(item);
				}
			}

			return lstRighe;
		}

		public static List<zennoLia.RigaComanda> GetRighe(this zennoLia.Comanda c, int idPietanza, int turno, int famiglia, bool fromMenuDelGiorno, int? idMenuDelGiorno)
		{
			List<zennoLia.RigaComanda> righePerId = new List<zennoLia.RigaComanda>();
			if (c == null)
				return righePerId;

			foreach (zennoLia.RigaComanda item in c.Righe)
			{
				if (item != null &&
						item.pietanzaAssociata != null && 
						item.pietanzaAssociata.id == idPietanza &&
						item.turno == turno &&
						item.famiglia == famiglia)
				{
					if(fromMenuDelGiorno == false && item.idMenuDelGiorno < 0 || fromMenuDelGiorno == true && item.idMenuDelGiorno == idMenuDelGiorno.Value)
						righePerId.Add(item);
				}
			}

			return righePerId;
		}

		/// <summary>
		/// Restituisce l'importo della comanda considerando anche le modifiche
		/// fatte
		/// </summary>
		/// <param name="c">comanda da cui ottenere l'importo</param>
		/// <returns></returns>
		public static double GetImportoComanda(this zennoLia.Comanda c)
		{
			if (c == null)
				return 0;
			return c.importoComanda;
		}

		/// <summary>
		/// Restituisce le righe eliminate della comanda passata
		/// </summary>
		/// <param name="c">comanda di cui ottenere le righe eliminate</param>
		/// <returns>collection delle righe eliminate</returns>
		public static VBA.Collection GetRigheEliminate(this zennoLia.Comanda c)
		{
			if (c == null)
				return null;
			return c.RigheEliminate;
		}

		/// <summary>
		/// Restituisce il tavolo della comanda passata
		/// </summary>
		/// <param name="c">comanda da cui ottenere il tavololo</param>
		/// <returns>tavolo della comanda</returns>
		public static zennoLia.Tavolo GetTavolo(this zennoLia.Comanda c)
		{
			if (c == null)
				return null;
			return c.tavolo_comanda;
		}

		/// <summary>
		/// Imposta il tavolo della comanda
		/// </summary>
		/// <param name="c">comanda a cui impostare il tavolo</param>
		/// <param name="t">tavolo da impostare</param>
		public static void SetTavolo(this zennoLia.Comanda c, zennoLia.Tavolo t)
		{
			if (c == null)
				return;
			c.tavolo_comanda = t;
		}

		/// <summary>
		/// Controlla se la riga di comanda è stata bloccata
		/// </summary>
		/// <param name="rigaComanda">riga di comanda da controllare</param>
		/// <returns>stato di blocco</returns>
		public static bool IsBloccata(this zennoLia.RigaComanda rigaComanda)
		{
			if (rigaComanda == null)
				throw new ArgumentNullException("rigaComanda");
			return rigaComanda.bloccata;
		}

		/// <summary>
		/// Controlla se la riga di comanda è stata modificata
		/// </summary>
		/// <param name="rigaComanda">riga di comanda da controllare</param>
		/// <returns>stato di modifica</returns>
		public static bool IsModificata(this zennoLia.RigaComanda rigaComanda)
		{
			if (rigaComanda == null)
				throw new ArgumentNullException("rigaComanda");
			return rigaComanda.modificata;
		}

		/// <summary>
		/// Controlla se la riga di comanda è stata anche solo una volta stampata
		/// </summary>
		/// <param name="rigaComanda">riga di comanda da controllare</param>
		/// <returns>stato</returns>
		public static bool IsStampataAlmenoUnaVolta(this zennoLia.RigaComanda rigaComanda)
		{
			if (rigaComanda == null)
				throw new ArgumentNullException("rigaComanda");
			return rigaComanda.StampataAlmenoUnaVolta;
		}

		/// <summary>
		/// Stampa una versione testuale con le principali informazioni di una comanda
		/// </summary>
		/// <param name="c">comanda da cui prendere le informazioni</param>
		/// <returns>informazioni</returns>
		public static string ToString(zennoLia.Comanda c)
		{
			if (c == null)
				throw new ArgumentNullException("c");

			zennoLia.Tavolo tav = c.GetTavolo();
			zennoLia.Sala sal = c.GetSala();

			return string.Format("S:{0} T:{1} (tot={2})",
				sal != null ? Due_OrderManSalaUtils.GetDescrizione(sal) : string.Empty,
				tav != null ? Due_OrderManTavoloUtils.GetDescrizione(tav) : string.Empty,
				c != null ? c.GetImportoComanda().ToString() : string.Empty
			);
		}

		/// <summary>
		/// Restituisce la descrizione della riga
		/// </summary>
		/// <param name="riga">riga comanda da cui ottenere la descrizione</param>
		/// <returns>descrizione della riga</returns>
		public static string GetDescrizione(this zennoLia.RigaComanda riga)
		{
			if (riga == null)
				throw new ArgumentNullException("riga");
			return riga.descrizione;
		}

		/// <summary>
		/// Restituisce il cliente d'asporto di una comanda
		/// </summary>
		/// <param name="comanda">comanda dalla quale ottenere il cliente di asporto</param>
		/// <returns>cliente d'asporto</returns>
		public static zennoLia.easyPOSCliente GetClienteAsporto(this zennoLia.Comanda comanda)
		{
			if (comanda == null)
				throw new ArgumentNullException("comanda");
			return comanda.clienteAsporto;
		}

		/// <summary>
		/// Imposta la sala della comanda
		/// </summary>
		/// <param name="comanda">comanda a cui impostare la sala</param>
		/// <param name="s">sala da impostare</param>
		public static void SetSala(this zennoLia.Comanda comanda, zennoLia.Sala s)
		{
			if (comanda == null)
				throw new ArgumentNullException("comanda");
			comanda.sala_comanda = s;
		}

		/// <summary>
		/// Restituisce la sala di una determinata comanda
		/// </summary>
		/// <param name="comanda">comanda da cui ottenere la sala</param>
		/// <returns>sala</returns>
		public static zennoLia.Sala GetSala(this zennoLia.Comanda comanda)
		{
			if (comanda == null)
				throw new ArgumentNullException("comanda");
			return comanda.sala_comanda;
		}

		/// <summary>
		/// Restituisce il nome della riga della comanda
		/// </summary>
		/// <param name="riga">riga comanda da cui ottenere la stampa</param>
		/// <returns>nome della riga</returns>
		public static string ToString(zennoLia.RigaComanda riga)
		{
			if (riga != null)
				return riga.descrizione;
			return string.Empty;
		}

		/// <summary>
		/// Restituisce la variazione della riga
		/// </summary>
		/// <param name="variazione">variazione di cui specificare il nome</param>
		/// <returns>nome della variazione</returns>
		public static string ToString(zennoLia.VariazioneRigaComanda variazione)
		{
			if (variazione != null)
				return variazione.descrizione;
			return string.Empty;
		}
		#endregion

		/// <summary>
		/// Metodo per la verifica della eventuale presenza di un controllo sulla
		/// quantità massima di pietanze che è possibile selezionare all'interno di un menu del giorno
		/// associato ad una certa comanda, nell'ipotesi che questo controllo sia attivo alle
		/// nuove righe che verranno add alla comanda.
		/// </summary>
		/// <param name="comanda">La comanda che conterrà le nuove righe.</param>
		/// <param name="rowsDescriptions">Le nuove righe da aggiungere alla comanda.</param>
		public static bool MenuDelGiorno_CheckIfCanAdd(this zennoLia.Comanda comanda, List<Due_OrderManPietanzaAddingDescriptor> rowsDescriptions)
		{
			if(rowsDescriptions == null || rowsDescriptions.Any(rd => rd.FromMenuDelGiorno) == false)
				return true;

			ORDMAN orderManDAL = Due.Sys.Due_ManagersPool.GetManager<ORDMAN>();

			List<Categoria> listaCategorie = orderManDAL.Categorie.ToList();
			List<MenuDelGiorno> menu_del_giorno_con_controllo_abilitato = orderManDAL.MenuDelGiorno.Where(m => m.isAttivoControllo == true).ToList();

			List<RigaComanda> righe_associate_a_menu = comanda.GetListaRighe().Where(r => menu_del_giorno_con_controllo_abilitato.Any(m => m.IdMenu == r.idMenuDelGiorno)).ToList();

			List<QuantitaPietanzeMenuPerMenuDelGiorno> quantita_pietanze_sui_menu_per_menu_del_giorno = 
				righe_associate_a_menu.Where(r => r.pietanzaAssociata.IsMenuGiorno).GroupBy(r => r.idMenuDelGiorno)
					.Select(gruppo => new QuantitaPietanzeMenuPerMenuDelGiorno()
					{
						idMenuDelGiorno = gruppo.Key,
						quantita = gruppo.Sum(r => r.qta)
					})
				.ToList();

			List<QuantitaPietanzeMenuPerMenuDelGiorno> quantita_pietanze_su_righe_da_aggiungere_per_menu_del_giorno = rowsDescriptions
				.Where(r => menu_del_giorno_con_controllo_abilitato.Any(m => m.IdMenu == r.IdMenuDelGiorno) && r.Pietanza.IsMenuGiorno).GroupBy(r => r.IdMenuDelGiorno.Value)
					.Select(gruppo => new QuantitaPietanzeMenuPerMenuDelGiorno()
					{
						idMenuDelGiorno = gruppo.Key,
						quantita = gruppo.Sum(r => r.Multiplier)
					})
				.ToList();

			List<QuantitaPietanzeMenuPerMenuDelGiorno> qta_pietanze_cumulative_per_menu_del_giorno = quantita_pietanze_sui_menu_per_menu_del_giorno
				.Union(quantita_pietanze_su_righe_da_aggiungere_per_menu_del_giorno)
				.GroupBy(r => r.idMenuDelGiorno)
					.Select(gruppo => new QuantitaPietanzeMenuPerMenuDelGiorno()
					{
						idMenuDelGiorno = gruppo.Key,
						quantita = gruppo.Sum(r => r.quantita)
					})
				.ToList();

			List<QuantitaPietanzePerGruppiCategorie> quantita_pietanze_in_righe_per_gruppi_categorie = righe_associate_a_menu
				.Where(r => r.pietanzaAssociata.IsMenuGiorno == false)
				.Join(listaCategorie, outer => outer.pietanzaAssociata.idCategoria, inner => inner.idCategoria, (outer, inner) => new { idMenuDelGiorno = outer.idMenuDelGiorno, idGruppoCategoria = inner.idGruppoCategoria, qta = outer.qta })
				.GroupBy(r => new { r.idMenuDelGiorno, r.idGruppoCategoria })
					.Select(group => new QuantitaPietanzePerGruppiCategorie()
					{
						idMenuDelGiorno = group.Key.idMenuDelGiorno,
						idGruppoCategoria = group.Key.idGruppoCategoria,
						quantita = group.Sum(r => r.qta)
					})
				.ToList();

			List<QuantitaPietanzePerGruppiCategorie> quantita_pietanze_in_righe_da_aggiungere_per_gruppi_categorie = rowsDescriptions
				.Where(r => menu_del_giorno_con_controllo_abilitato.Any(m => m.IdMenu == r.IdMenuDelGiorno) && r.FromMenuDelGiorno == true && r.Pietanza.IsMenuGiorno == false)
				.Join(listaCategorie, outer => outer.Pietanza.idCategoria, inner => inner.idCategoria, (outer, inner) => new { idMenuDelGiorno = outer.IdMenuDelGiorno.Value, idGruppoCategoria = inner.idGruppoCategoria, multiplier = outer.Multiplier })
				.GroupBy(r => new { r.idMenuDelGiorno, r.idGruppoCategoria })
					.Select(group => new QuantitaPietanzePerGruppiCategorie()
					{
						idMenuDelGiorno = group.Key.idMenuDelGiorno,
						idGruppoCategoria = group.Key.idGruppoCategoria,
						quantita = group.Sum(r => r.multiplier)
					})
				.ToList();

			List<QuantitaPietanzePerGruppiCategorie> qta_pietanze_cumulative_per_gruppi_categorie = quantita_pietanze_in_righe_per_gruppi_categorie.Union(quantita_pietanze_in_righe_da_aggiungere_per_gruppi_categorie)
				.GroupBy(r => new { idMenuDelGiorno = r.idMenuDelGiorno, idGruppoCategoria = r.idGruppoCategoria })
					.Select(group => new QuantitaPietanzePerGruppiCategorie()
					{
						idMenuDelGiorno = group.Key.idMenuDelGiorno,
						idGruppoCategoria = group.Key.idGruppoCategoria,
						quantita = group.Sum(r => r.quantita)
					})
				.ToList();

			List<ORDMAN.RegolaMenu> regoleMenu = orderManDAL.GetRegoleMenu();

			List<ConfrontoQuantitaCorrenteQuantitaMassima> massime_quantita_permesse = qta_pietanze_cumulative_per_menu_del_giorno.Join(regoleMenu, outer => outer.idMenuDelGiorno, inner => inner.idMenuDelGiorno, 
				(outer, inner) => new ConfrontoQuantitaCorrenteQuantitaMassima() { idMenuDelGiorno = outer.idMenuDelGiorno, idGruppoCategoria = inner.idGruppoCategoria, quantita = outer.quantita, quantitaMassima = outer.quantita * inner.quantitaMassima })
			.ToList();

			return qta_pietanze_cumulative_per_gruppi_categorie.All(q => massime_quantita_permesse.Where(m => m.idMenuDelGiorno == q.idMenuDelGiorno && m.idGruppoCategoria == q.idGruppoCategoria).Sum(m => m.quantitaMassima) >= q.quantita);
		}

		/// <summary>
		/// ID categoria coperti in easyPOS
		/// </summary>
		public const int ID_CATEGORIA_COPERTI = 1;

		private class QuantitaPietanzeMenuPerMenuDelGiorno
		{
			public int idMenuDelGiorno;
			public double quantita;
		}

		private class QuantitaPietanzePerGruppiCategorie
		{
			public int idMenuDelGiorno;
			public int idGruppoCategoria;
			public double quantita;
		}

		private class ConfrontoQuantitaCorrenteQuantitaMassima
		{
			public int idMenuDelGiorno;
			public int idGruppoCategoria;
			public double quantita;
			public double quantitaMassima;
		}
	}
}
