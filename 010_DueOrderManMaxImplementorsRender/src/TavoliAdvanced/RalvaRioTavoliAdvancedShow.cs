/*
 * Draws the advanced table button label and defines its touch area. Coordinates come from the
 * parameters, with fixed defaults when absent. Drawing and touch definition are gated separately
 * by the device's GUI refresh checks.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Utils;
using log4net;
using EldaTor;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
    public sealed class RalvaRioTavoliAdvancedShow : RalvaRioSaleTavoliAdvancedBase
    {
        public RalvaRioTavoliAdvancedShow()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // Nothing is drawn while rendering is disabled, and false is returned.
            if (!device.RenderingEnabled) { return false; }

            // Default rectangle runs from (112,0) to (139,12); the label is printed at (x1+2,
            // y1+3), which is (114,3) with the defaults.
            int x1 = Due_HashtableUtils.SafeGet(parameters, "x1", 112);
            int y1 = Due_HashtableUtils.SafeGet(parameters, "y1", 00);
            int x2 = Due_HashtableUtils.SafeGet(parameters, "x2", 139);
            int y2 = Due_HashtableUtils.SafeGet(parameters, "y2", 12);

            // The label is skipped when only the touch definition is being refreshed.
            if (device.IsRefreshNeededForGui(this) && !device.IsOnlyTouchDefinitionNeededForGui(this))
            {
                Display.SetGraphicLocation(x1 + 2, y1 + 3);
                Display.FontProp(device, 68, 0, 4);
                Display.PrintOEM("<T:>");
            }

            if (device.IsTouchDefinitionNeededForGui(this) && device.Tavolo == null)
            {
                // The touch area is defined only while no table is selected, so the button stops
                // responding once the device holds a table.
                Display.TouchRect(TAVOLI_ADVANCED_BUTTON_KEY, x1, y1, x2, y2, 40, 0, "");
            }

            return true;
        }
    }
}
