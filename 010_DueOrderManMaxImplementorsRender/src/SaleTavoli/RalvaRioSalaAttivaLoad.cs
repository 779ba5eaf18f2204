/*
 * Fills the room lists for the device from the rooms returned by DAL.GetSale. One list follows the
 * configured selector binding, while the other always carries room codes. It may then show the
 * room count, and it adds the active-room button key to the device's list key codes.
 */
using System.Collections;
using Due.OrderMan.Core;
using zennoLia;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.SaleTavoli {

	public sealed class RalvaRioSalaAttivaLoad : RalvaRioSaleTavoliBase {
		private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioSalaAttivaLoad));
		public RalvaRioSalaAttivaLoad () { }
		public override bool Execute (Due_OrderManDevice device, string msg, Hashtable parameters) {
			base.Execute(device, msg, parameters);

			RenderLoadMessage(device, msg);

			int i = RenderSale(device, LIST_NAME_SALE, false);
			
			// Va sempre aggiornata lista su display se cambia in base alla sala !!!
			i = RenderSale(device, LIST_NAME_SALE_BOUND_TO_TAVOLI, true);

			// i holds the count from the second RenderSale call; for example, 4 rooms give
			// RenderMessage(4, true).
			if (ShowDetailedInfoOnLoad) {
				Display.RenderMessage(i, true);
			}

			device.KeyCodesForLists.Add(SALA_ATTIVA_BUTTON_KEY);
			return true;
		}

		/// <summary>
		/// Writes a localized header, then one '\r'-terminated line per room. With TavoliList
		/// binding or the force flag, each line also carries GetCodeSala of the room's position
		/// after two control characters. Returns the room count, which is 0 for an empty array.
		/// </summary>
		private int RenderSale(Due_OrderManDevice device, string listName, bool forceBoundToTablesList) {
			Sala[] sale = DAL.GetSale(false);
			Display.ListfileOpen(listName);
			Display.SetListType(0, 0, 0, 0);
			Display.PrintOEM(GetLocalizedString("RoomsList") + '\r');
			for (int i = 0; i < sale.Length; i++) {
				Sala sala = sale[i];
				string codiceSala = RalvaRioSalaUtils.GetCodeSala(i);
				if ((SalaSelectorBinding == RalvaRioSalaSelectorBinding.TavoliList) || forceBoundToTablesList) {
					Display.PrintOEM(sala.descrizione + '\x0003' + '\x0004' + codiceSala + '\r');
				}
				else {
					Display.PrintOEM(sala.descrizione + '\r');
				}
			}
			Display.ListfileClose();
			return sale.Length;
		}
	}
}
