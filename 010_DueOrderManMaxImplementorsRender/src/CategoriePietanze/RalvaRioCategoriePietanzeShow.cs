/*
 * Draws the category button on the order screen at coordinates taken from the parameters,
 * defaulting to 139,0 through 159,12. Its label is printed only when a full refresh is due, and
 * the touch area, when needed, ties the add-dish key to the category list. Nothing is drawn
 * without rendering enabled or an open order.
 */
using System.Collections;
using zennoLia;
using Due.OrderMan;
using Due.OrderMan.DAL;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core.DAL;
using Due.Sys;
using Due.Utils;
using Due.VisualBasic;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;

namespace Due.OrderMan.Max.Implementors.Rendering.CategoriePietanze
{
	public sealed class RalvaRioCategoriePietanzeShow : RalvaRioCategoriePietanzeBase
	{
		public RalvaRioCategoriePietanzeShow()
		{
		}

		public override bool Execute(Due_OrderManDevice device, string msg, System.Collections.Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

			if (!device.RenderingEnabled)
			{
				return false;
			}

			if (device.Comanda == null)
			{
				return false;
			}

			int x1 = Due_HashtableUtils.SafeGet<int>(parameters, "x1AddPietanza", 139);
			int y1 = Due_HashtableUtils.SafeGet<int>(parameters, "y1AddPietanza", 0);
			int x2 = Due_HashtableUtils.SafeGet<int>(parameters, "x2AddPietanza", 159);
			int y2 = Due_HashtableUtils.SafeGet<int>(parameters, "y2AddPietanza", 12);

			// The label is skipped on refreshes that only redefine touch areas.
			if (device.IsRefreshNeededForGui(this) && !device.IsOnlyTouchDefinitionNeededForGui(this))
			{
				Display.FontProp(device, 4, 0, 4);
				Display.SetGraphicLocation(x1 + 2, y1 + 3);
				Display.PrintOEM(this.GetLocalizedString("CAT"));
			}

			if (device.IsTouchDefinitionNeededForGui(this))
			{
				Display.TouchRect(BUTTON_ADD_P_KEY, x1, y1, x2, y2, 4, 0, LIST_NAME_CATEGORIE);
			}

			return true;
		}
	}
}
