/*
 * Handles input on the order-move screen in two stages. A list event, one that carries a listName,
 * ends early on overflow or when nothing is selected. From the room list "lslb" it stores a source
 * or destination room, and from a room's table list it stores a table, choosing the side by the
 * last touched button. Otherwise the single key code is read: the four pick buttons go to the
 * waiting state, OK moves the order and routes to main or options, and back returns to options.
 */
using System.Collections;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using zennoLia;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Utils;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.SpostaComanda {
	public sealed class RalvaRioSpostaComandaGUIHandleEvent : RalvaRioSpostaComandaGUIBase {
		public RalvaRioSpostaComandaGUIHandleEvent () { }

		public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters) {
			base.Execute(device, msg, parameters);

			#region Gestione lista saletavoli

			string listName = Due_HashtableUtils.SafeGet<string>(parameters, "listName", string.Empty);
			if (Due_StringUtils.HasContent(listName))	{
				// Gli altri eventi mi ritornano per forza una sola chiave passata quindi posso fare una getsingle
				LIST_CLOSING_REASONS closingReason = MelviTro.GetCloseReason(parameters, LIST_CLOSING_REASONS.LCR_KEY);
				// Bruttezza per gestire l'overflow di Info sullle liste
				if (closingReason == LIST_CLOSING_REASONS.LCR_OVERFLOW) {
					// An overflow close returns as handled and leaves the stored selection
					// untouched.
					return true;
				}

				// Recupero gli altri parametri
				int index = Due_HashtableUtils.SafeGet<int>(parameters, "index", -1);
				// Se non è selezionata nessuna voce sulla lista è inutile fare il match sul nome della lista passata
				if (index < 0) {
					return true;
				}

				// "lslb" is the list attached by the Show to the two room-and-table buttons, so
				// this branch only picks a room. Setting a room also clears that side's table.
				if ("lslb" == listName) {
					Sala sala = RalvaRioSalaUtils.GetSalaByDeviceListIndex(device, index);
					// Any other button leaves the selection unchanged but still returns true.
					switch (device.LastTouchButtonPressed) {
					case MOVE_FROM_ROOM_AND_TABLE_BUTTON_KEY:
						SetSourceRoom(device, sala);
						device.ResetGuiRefreshPendingMode();
						break;
					case MOVE_TO_ROOM_AND_TABLE_BUTTON_KEY:
						SetDestinationRoom(device, sala);
						device.ResetGuiRefreshPendingMode();
						break;
					}

					return true;
				} else if (RalvaRioSalaUtils.IsCodeSala(listName)) {
					switch (device.LastTouchButtonPressed) {
					// The room is set first, which clears the table, and then the table at index
					// is looked up in that stored room. The order matters because the lookup reads
					// the stored room.
					case MOVE_FROM_TABLE_IN_CURRENT_ROOM_BUTTON_KEY:
						SetSourceRoom(device, device.Sala);
						SetSourceTable(index, device);
						device.ResetGuiRefreshPendingMode();
						break;
					case MOVE_TO_TABLE_IN_CURRENT_ROOM_BUTTON_KEY:
						SetDestinationRoom(device, device.Sala);
						SetDestinationTable(index, device);
						device.ResetGuiRefreshPendingMode();
						break;
					// Here the room was picked earlier from "lslb", so only the table is looked
					// up. If no table is found at index, the room is reset as well.
					case MOVE_FROM_ROOM_AND_TABLE_BUTTON_KEY:
						SetSourceTable(index, device);
						device.ResetGuiRefreshPendingMode();
						break;
					case MOVE_TO_ROOM_AND_TABLE_BUTTON_KEY:
						SetDestinationTable(index, device);
						device.ResetGuiRefreshPendingMode();
						break;
					}
					// Unlike the room branch, a table pick always sends the device back to the
					// input render state.
					device.State = "RENDER_SPOSTA_COMANDA_INPUT";
					return true;
				}
			}

			#endregion Gestione lista saletavoli

			#region Gestione tasti

			device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
			switch (device.LastKeyCode) {
			// Pick buttons only switch to the waiting state; the chosen value arrives later as a
			// list event and is handled by the branch above.
			case MOVE_FROM_ROOM_AND_TABLE_BUTTON_KEY:
			case MOVE_FROM_TABLE_IN_CURRENT_ROOM_BUTTON_KEY:
				device.LastResumableState = "RENDER_SPOSTA_COMANDA_INPUT";
				device.State = "WAITING_ACTION_ON_SPOSTA_COMANDA_GUI";
				return true;

			case MOVE_TO_ROOM_AND_TABLE_BUTTON_KEY:
			case MOVE_TO_TABLE_IN_CURRENT_ROOM_BUTTON_KEY:
				device.LastResumableState = "RENDER_SPOSTA_COMANDA_INPUT";
				device.State = "WAITING_ACTION_ON_SPOSTA_COMANDA_GUI";
				return true;

			case BUTTON_OK_KEY:
				try {
					device.RenderingEnabled = true;
					// Without an order on the device, the stored source room and table are moved.
					// With an order, the device's current room and table are the source, and the
					// order is printed before the move.
					if (device.Comanda == null) {
						ComandaManager.MoveOrder(device, GetSourceRoom(device), GetSourceTable(device), GetDestinationRoom(device), GetDestinationTable(device));
					} else {
						// Room and table are copied into locals before PrintOrder, so the move
						// uses the values held before printing.
						Sala sal = device.Sala;
						Tavolo tavolo = device.Tavolo;
						ComandaManager.PrintOrder(device, true);
						ComandaManager.MoveOrder(device, sal, tavolo, GetDestinationRoom(device), GetDestinationTable(device));
					}
					// Main is chosen if the device still has both an order and a table, or if the
					// manager forces it. Otherwise the order and table are cleared and the options
					// screen follows.
					if ((device.Comanda != null && device.Tavolo != null) || ComandaManager.ForceToMainAfterMovingOrder) {
						device.LastResumableState = "RENDER_MAIN";
						device.State = "RENDER_MAIN";
					} else {
						device.Comanda = null;
						device.Tavolo = null;
						device.LastResumableState = "RENDER_OPZIONI_GUI";
						device.State = "RENDER_OPZIONI_GUI";
					}

					return true;
				} catch (Due_OrderManException e) {
					Display.MessageBox(GetLocalizedString("Error"), e.Message);
					device.LastResumableState = "RENDER_SPOSTA_COMANDA_INPUT";
					device.State = "RENDER_SPOSTA_COMANDA_INPUT";
					return true;
				}

			case BUTTON_BACK_TO_OPZIONI_KEY:
				device.LastResumableState = "RENDER_OPZIONI_GUI";
				device.State = "RENDER_OPZIONI_GUI";
				return true;

			// -1 is the default passed to GetSingleKeyCode.
			case -1:		
				return Display.HandleUnsupportedKeyCode(device, device.LastKeyCode, "RENDER_OPZIONI_GUI");
			}

			// Any other key goes to the double-click handler.
			return Display.HandleDoubleClick(device, device.LastKeyCode);

			#endregion Gestione tasti
		}
	}
}
