/*
 * Draws the order-move window, titled with the current room. Without an order on the device it
 * first draws a source row, and a destination row always follows. Each row has a current-room
 * table button, drawn only when a room is set, and a room-and-table button tied to the "lslb"
 * list, plus a description of the stored room and table. Back is always drawn; OK appears only
 * once the required tables are stored.
 */
using System;
using System.Collections;
using EldaTor;
using Due.Utils;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;

namespace Due.OrderMan.Max.Implementors.Rendering.SpostaComanda {

	public sealed class RalvaRioSpostaComandaGUIShow : RalvaRioSpostaComandaGUIBase {
		public RalvaRioSpostaComandaGUIShow () { }

		public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters) {
			base.Execute(device, msg, parameters);
			if (!device.RenderingEnabled) {
				return false;
			}

			//Read parameters
			int messageWindowWidth = Due_HashtableUtils.SafeGet<int>(parameters, Display.WidthParameterName, 160);
			// Width defaults to 160 and is passed to every AddButton call.
			int messageWindowHeight = Due_HashtableUtils.SafeGet<int>(parameters, Display.HeightParameterName, 160);

			//Start rendering
			Display.MessageWindow(String.Format(GetLocalizedString("Title"), device.SalaStr));

			// Rows are 50 units apart: with no order, the source row starts at y 3 and the
			// destination row at y 53. Buttons sit 17 below a row's top and the description 32
			// below it, and incrementY (65) is the horizontal step from the first button to the
			// second.
			int initialY = 3;
			int incrementY = 65;
			int initialX = 1;
			if (device.Comanda == null) {
				Display.SetGraphicLocation(3, initialY);
				Display.RenderMessage(GetLocalizedString("MoveFromThisTable"));

				int x = initialX;
				if (device.Sala != null) {
					// The current-room button carries the room's list code, which HandleEvent
					// recognises with IsCodeSala.
					String tavoloCodice = RalvaRioSalaUtils.GetCodeSala(DAL, device.Sala.id, 0);
					Display.AddButton(messageWindowWidth, MOVE_FROM_TABLE_IN_CURRENT_ROOM_BUTTON_KEY, GetLocalizedString("MoveFromThisTableInCurrentRoomButton"), tavoloCodice, x, initialY + 17);
					x = x + incrementY;
				}
				Display.AddButton(messageWindowWidth, MOVE_FROM_ROOM_AND_TABLE_BUTTON_KEY, GetLocalizedString("MoveFromThisRoomAndTableButton"), "lslb", x, initialY + 17);
				Display.RenderMessage(RalvaRioTavoloUtils.GetSalaTavoloDescription(GetSourceRoom(device), GetSourceTable(device), false), false, 2, initialY + 32);
				initialY = initialY + 50;
			}

			#region Destinazione
			Display.SetGraphicLocation(3, initialY);
			Display.RenderMessage(device.Comanda == null ? GetLocalizedString("ToThisTable") : GetLocalizedString("MoveToThisTable"));

			int x2 = initialX;
			if (device.Sala != null) {
				String tavoloCodice = RalvaRioSalaUtils.GetCodeSala(DAL, device.Sala.id, 0);
				Display.AddButton(messageWindowWidth, MOVE_TO_TABLE_IN_CURRENT_ROOM_BUTTON_KEY, GetLocalizedString("ToThisTableInCurrentRoomButton"), tavoloCodice, x2, initialY + 17);
				x2 = x2 + incrementY;
			}
			Display.AddButton(messageWindowWidth, MOVE_TO_ROOM_AND_TABLE_BUTTON_KEY, GetLocalizedString("ToThisRoomAndTableButton"), "lslb", x2, initialY + 17);
			Display.RenderMessage(RalvaRioTavoloUtils.GetSalaTavoloDescription(GetDestinationRoom(device), GetDestinationTable(device), false), false, 2, initialY + 32);
			#endregion Destinazione

			// Back and OK share the fixed y of 123, at x 8 and x 84.
			initialY = 123;
			Display.AddButton(messageWindowWidth, BUTTON_BACK_TO_OPZIONI_KEY, GetLocalizedString("GoBack"), 8, initialY);
			// When the move uses stored selections, OK needs both a source and a destination
			// table. When the device's order supplies the source, it needs only a destination,
			// which matches the two MoveOrder calls in HandleEvent.
			if (device.Comanda == null) {
				if (GetSourceTable(device) != null && GetDestinationTable(device) != null) {
					Display.AddButton(messageWindowWidth, BUTTON_OK_KEY, GetLocalizedString("Move"), 84, initialY);
				}
			} else {
				if (GetDestinationTable(device) != null) {
					Display.AddButton(messageWindowWidth, BUTTON_OK_KEY, GetLocalizedString("Move"), 84, initialY);
				}
			}
			Display.TouchEnable();
			return true;
		}
	}
}
