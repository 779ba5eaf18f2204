/*
 * Holds the rows of an order when part of it is being split off, in two lists. One list holds the
 * rows still available; the other holds selected rows paired with a quantity. Initialize refills
 * the available list and leaves the selection alone. The money and quantity totals come from
 * Due_ComandaUtils over one list or the other.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Due.OrderMan.Core.Entities;
using Due.Sys;
using Due.Utils;

namespace Due.OrderMan.Core {
	public sealed class Due_OrderManSubOrderRows : Due_IInitialize<List<zennoLia.RigaComanda>> {
		private readonly List<zennoLia.RigaComanda> _righeDisponibili = new List<zennoLia.RigaComanda>();
		/// <summary>
		/// Pairs rather than a dictionary, so the same row can be selected more than once with
		/// separate quantities.
		/// </summary>
		private readonly List<KeyValuePair<zennoLia.RigaComanda, int>> _righeSelezionate = new List<KeyValuePair<zennoLia.RigaComanda, int>>();

		/// <summary>
		/// Internal: outside this assembly, instances come through
		/// Due_OrderManSubOrdersManager.GetPendingSubOrder.
		/// </summary>
		internal Due_OrderManSubOrderRows(List<zennoLia.RigaComanda> righeComanda) {
			this.Initialize(righeComanda);
		}

		protected void AddRigaDisponibile(zennoLia.RigaComanda item) {
			if(item == null) {
				throw new ArgumentNullException("item", "Unable to add a null " + typeof(zennoLia.RigaComanda));
			}
			_righeDisponibili.Add(item);
		}

		/// <summary>
		/// No check ties the selection to the available rows or limits qty, so callers must keep
		/// the two lists consistent.
		/// </summary>
		public void AddRigaSelezionata(zennoLia.RigaComanda item, int qty) {
			if(item == null) {
				throw new ArgumentNullException("item", "Unable to add a null " + typeof(zennoLia.RigaComanda));
			}
			var tuple = new KeyValuePair<zennoLia.RigaComanda, int>(item, qty);
			_righeSelezionate.Add(tuple);
		}

		public void Initialize(List<zennoLia.RigaComanda> righeComanda) {
			// Clearing first makes repeated calls replace the rows rather than append; a null list
			// throws in the foreach after the clear.
			_righeDisponibili.Clear();
			foreach(var riga in righeComanda) {
				this.AddRigaDisponibile(riga);
			}
		}

		/// <summary>
		/// Both getters return array copies, so callers cannot change the internal lists through
		/// them.
		/// </summary>
		public zennoLia.RigaComanda[] GetRigheDisponibili() {
			return _righeDisponibili.ToArray();
		}

		public KeyValuePair<zennoLia.RigaComanda, int>[] GetRigheSelezionate() {
			return _righeSelezionate.ToArray();
		}

		public decimal GetTotaleEuroSelezione() {
			return Due_ComandaUtils.GetTotalMoney(_righeSelezionate);
		}

		/// <summary>
		/// Totals the rows still available, not what is left after the selection is taken away.
		/// </summary>
		public decimal GetTotaleEuroResiduo() {
			return Due_ComandaUtils.GetTotalMoney(_righeDisponibili);
		}

		public decimal GetTotaleQuantitaSelezione() {
			return Due_ComandaUtils.GetTotalQty(_righeSelezionate);
		}

		public void ClearRigheSelezionate() {
			_righeSelezionate.Clear();
		}

		public void ClearRigheDisponibili() {
			_righeDisponibili.Clear();
		}

		public void Clear() {
			ClearRigheSelezionate();
			ClearRigheDisponibili();
		}

		/// <summary>
		/// Describes only the selection, e.g. rows 12 (qty 2) and 15 (qty 1) give
		/// "&lt;12::2&gt;&lt;15::1&gt;"; an empty selection gives "".
		/// </summary>
		public override string ToString() {
			var rows = GetRigheSelezionate();
			var tb = new StringBuilder();
			foreach(var row in rows) {
				tb.Append("<");
				tb.Append(row.Key.idRiga);
				tb.Append("::");
				tb.Append(row.Value);
				tb.Append(">");
			}
			return tb.ToString();
		}
	}
}
