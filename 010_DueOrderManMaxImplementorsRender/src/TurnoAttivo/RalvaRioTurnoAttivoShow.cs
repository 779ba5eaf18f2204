/*
 * Draws the active round indicator and its touch area. This needs a room, a table and a comanda on
 * the device, rendering enabled and an active round of 0 or more. The round's short name is
 * printed over a blanked area, and the touch rectangle opens the "trni" list.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Utils;
using log4net;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.TurnoAttivo
{
    public sealed class RalvaRioTurnoAttivoShow : RalvaRioTurnoAttivoBase
    {
        public RalvaRioTurnoAttivoShow()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // Any missing device field stops drawing and returns false.
            if (device == null ||
                device.Sala == null ||
                device.Tavolo == null ||
                device.Comanda == null
               ) { return false; }

            if (!device.RenderingEnabled) { return false; }

            // A negative TurnoAttivo means no round is set, so nothing is drawn.
            if (device.TurnoAttivo < 0) { return false; }

            if (device.IsRefreshNeededForGui(this))
            {
                // Defaults give a rectangle from (21,142) to (40,160); x2 defaults to x1 + 19.
                int x1 = Due_HashtableUtils.SafeGet(parameters, "x1", 21);
                int w = 19;
                int y1 = Due_HashtableUtils.SafeGet(parameters, "y1", 142);
                int x2 = Due_HashtableUtils.SafeGet(parameters, "x2", (x1 + w));
                int y2 = Due_HashtableUtils.SafeGet(parameters, "y2", 160);

                string spaces = "   ";

                if (!device.IsOnlyTouchDefinitionNeededForGui(this))
                {
                    Display.SetGraphicLocation(x1 + 2, y1 + 5);
                    Display.FontProp(device, 68, 0, 4);
                    // Three spaces in font 68 blank the area; the name is then printed in font 4
                    // at the same point (23,147).
                    Display.PrintOEM(spaces);

                    Display.FontProp(device, 4, 0, 4);
                    Display.SetGraphicLocation(x1 + 2, y1 + 5);

                    if (device.Tavolo != null)
                    {
                        // TurnoAttivo must be a valid index into TurniManager.Turni, or this
                        // throws.
                        Display.PrintOEM(TurniManager.Turni[device.TurnoAttivo].ShortName);
                    }
                    else
                    {
                        Display.PrintOEM(GetLocalizedString("RoundNotSet"));
                    }
                }

                if (device.IsTouchDefinitionNeededForGui(this))
                {
                    // Touching the area opens the "trni" list, whose selection the handle-event
                    // command processes.
                    Display.TouchRect(TURNI_BUTTON_KEY, x1, y1, x2, y2, 4, 0, LIST_NAME_TURNI);
                }
            }

            return true;
        }
    }
}
