/*
 * Draws the active-room button. It returns false without drawing while rendering is disabled. When
 * a refresh is needed and not only the touch definition, it blanks a ten-space area and prints the
 * room label, or a not-selected text when no room is set. When a touch definition is needed and no
 * table is active, it binds the button to the room list and forces the active room, active table
 * and order components to re-render.
 */
using System.Collections;
using Due.Utils;
using zennoLia;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.SaleTavoli {

	public sealed class RalvaRioSalaAttivaShow : RalvaRioSaleTavoliBase {
		public RalvaRioSalaAttivaShow () { }
		public override bool Execute (Due_OrderManDevice device,string msg,Hashtable parameters) {
			base.Execute(device,msg,parameters);
			if (! device.RenderingEnabled) {
				return false;
			}

			// Coordinates default to 0,0 to 67,12, and text starts 2 right and 3 down from the
			// top-left corner.
			int buttonX1 = Due_HashtableUtils.SafeGet<int>(parameters,"x1",0);
			int buttonY1 = Due_HashtableUtils.SafeGet<int>(parameters,"y1",0);
			int buttonX2 = Due_HashtableUtils.SafeGet<int>(parameters,"x2",67);
			int buttonY2 = Due_HashtableUtils.SafeGet<int>(parameters,"y2",12);
			string spacesBar = "          ";

			if (device.IsRefreshNeededForGui(this) && (! device.IsOnlyTouchDefinitionNeededForGui(this))) {
				Display.SetGraphicLocation(buttonX1 + 2,buttonY1 + 3);
				Display.FontProp(device,68,0,4);	// Disabled
				Display.PrintOEM(spacesBar);

				Display.SetGraphicLocation(buttonX1 + 2,buttonY1 + 3);
				Display.FontProp(device,4,0,4);		// Blue
				if (device.Sala != null) {
					string salaStr = GetLocalizedString("RoomAchronym") + device.SalaStr;
					salaStr = Due_StringUtils.ToString(salaStr,spacesBar,11);
					Display.PrintOEM(salaStr);
				} else {
					Display.PrintOEM(GetLocalizedString("RoomAchronymNotYetSelected"));
				}
			}

			if (device.IsTouchDefinitionNeededForGui(this) && (device.Tavolo == null)) {
				// The rectangle is tied to LIST_NAME_SALE, the same list RalvaRioSalaAttivaLoad
				// fills.
				Display.TouchRect(SALA_ATTIVA_BUTTON_KEY,buttonX1,buttonY1,buttonX2,buttonY2,4,0,LIST_NAME_SALE);
				Display.ForceRendering(device,"SalaAttiva");
				Display.ForceRendering(device,"TavoloAttivo");
				Display.ForceRendering(device,"Comanda");
			}
			return true;
		}
	}
}
