/*
 * Draws the active-table button beside the room button. It returns false while rendering is
 * disabled or no room is set. On refresh it blanks a seven-space area and prints "T:" with the
 * table, or "T: ?" when none is active. When a touch definition is needed and no table is active,
 * it binds the button to the list code derived from the active room and forces the three
 * components to re-render.
 */
using System.Collections;
using Due.Utils;
using zennoLia;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.SaleTavoli {
	public sealed class RalvaRioTavoloAttivoShow : RalvaRioSaleTavoliBase {
		public RalvaRioTavoloAttivoShow () { }
		public override bool Execute (Due_OrderManDevice device,string msg,Hashtable parameters) {
			base.Execute(device,msg,parameters);
			if (! device.RenderingEnabled) {
				return false;
			}
			if (device.Sala == null) {
				return false;
			}

			// The default left edge of 67 is where the room button's default right edge ends.
			int buttonX1 = Due_HashtableUtils.SafeGet<int>(parameters,"x1",67);
			int buttonY1 = Due_HashtableUtils.SafeGet<int>(parameters,"y1",0);
			int buttonX2 = Due_HashtableUtils.SafeGet<int>(parameters,"x2",112);
			int buttonY2 = Due_HashtableUtils.SafeGet<int>(parameters,"y2",12);
			string spacesBar = "       ";

			if (device.IsRefreshNeededForGui(this) && (! device.IsOnlyTouchDefinitionNeededForGui(this))) {
				Display.SetGraphicLocation(buttonX1 + 2,buttonY1 + 3);
				Display.FontProp(device,68,0,4);	// Disabled
				Display.PrintOEM(spacesBar);

				Display.SetGraphicLocation(buttonX1 + 2,buttonY1 + 3);
				Display.FontProp(device,4,0,4);		// Blue

				if (device.Tavolo != null) {
					string tavoloStr = "T:" + device.TavoloStr;
					tavoloStr = Due_StringUtils.ToString(tavoloStr,spacesBar,8);
					Display.PrintOEM(tavoloStr);
				} else {
					Display.PrintOEM("T: ?");
				}
			}

			if (device.IsTouchDefinitionNeededForGui(this) && (device.Tavolo == null)) {
				// Sala is known to be non-null here because of the check above. The value returned
				// for its id is passed to GetCodeSala, which RalvaRioSalaAttivaLoad calls with a
				// room's list position.
				int selectedSaleId = RalvaRioSalaUtils.GetIdSalaSuOrderman(DAL,(device.Sala as Sala).id,0);
				Display.TouchRect(TAVOLO_ATTIVO_BUTTON_KEY,buttonX1,buttonY1,buttonX2,buttonY2,4,0,RalvaRioSalaUtils.GetCodeSala(selectedSaleId));
				Display.ForceRendering(device,"SalaAttiva");
				Display.ForceRendering(device,"TavoloAttivo");
				Display.ForceRendering(device,"Comanda");
			}
			return true;
		}
	}
}
