/*
 * Extension methods that filter a category's dishes by a visibility flag read from the
 * PIZ_tabPietanze table. The whole table is loaded on first use into a static dictionary keyed by
 * dish id and reused for the life of the process, so later changes to the table are not seen. The
 * connection provider is likewise taken lazily from the managers pool.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;
using log4net;
using zennoLia;
using Due.Data;
using Due.OrderMan.DAL;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.VisualBasic;
using Due.Sys;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.CategoriePietanze
{
	public static class RalvaRioCategoriePietanzeUtils
	{
		private static Due_IDbConnectionProvider _lazyConnectionProvider;
		private static SortedDictionary<int, bool> _lazyPietanzeVisibility;

		private static log4net.ILog _log = log4net.LogManager.GetLogger(typeof(RalvaRioCategoriePietanzeUtils));

		public static Due_IDbConnectionProvider ConnectionProvider
		{
			get
			{
				if (_lazyConnectionProvider == null)
				{
					_lazyConnectionProvider = Due_ManagersPool.GetManager<Due_ConnectionManager>();
				}

				return _lazyConnectionProvider;
			}
		}

		static SortedDictionary<int, bool> PietanzeVisibility
		{
            get
            {
				if (_lazyPietanzeVisibility == null)
	            {
		            SortedDictionary<int, bool> loaded = new SortedDictionary<int, bool>();

		            using (IDbConnection c = ConnectionProvider.GetNewConnection())
		            {
			            c.Open();

			            using (IDbCommand cmd = Due_DbUtils.GetNewCommand(c, "select idPietanza,visibilePDA from PIZ_tabPietanze", CommandType.Text))
			            {
				            using (IDataReader n = cmd.ExecuteReader())
				            {
					            while (n.Read())
					            {
						            // Null ids become 0 and null flags become false; a repeated id
						            // keeps the last row read.
						            loaded[Due_MathUtils.ToInt32NotNullable(n["idPietanza"], 0)] = Due_MathUtils.ToBoolNotNullable(n["visibilePDA"], false);
					            }
				            }
			            }
		            }

		            _lazyPietanzeVisibility = loaded;
	            }

	            return _lazyPietanzeVisibility;
            }
		}

		public static bool IsVisible(this Pietanza p)
		{
			if (p == null)
			{
				return false;
			}

			int pid = p.id;

			// Dishes whose id is absent from the table are treated as hidden and logged as a
			// warning.
			if (PietanzeVisibility.ContainsKey(pid))
			{
				return PietanzeVisibility[pid];
			}

			_log.WarnFormat("Pietanza visibility not found by id='{0}'", pid);
			
			return false;
		}

		public static List<Pietanza> GetPietanzeVisibili(this Categoria categoriaPietanze)
		{
			if (categoriaPietanze == null)
			{
				// A null category gives an empty list rather than null, so callers can count and
				// index it directly.
				return new List<Pietanza>();
			}

			return Due_VBACollectionUtils.ToList<Pietanza>(categoriaPietanze.pietanzeCategoria).Where(p => p.IsVisible()).ToList();
		}
	}
}
