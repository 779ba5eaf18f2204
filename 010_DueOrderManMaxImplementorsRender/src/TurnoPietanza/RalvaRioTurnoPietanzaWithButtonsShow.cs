/*
 * Shows the dish round icon button at (65,140) by default, only while a comanda exists and a
 * comanda row is selected. The icon is drawn inverted as a graphic touch key that opens the "trnp"
 * list.
 */
using Due.OrderMan.Core;
using Due.Utils;
using log4net;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.TurnoPietanza
{
    public sealed class RalvaRioTurnoPietanzaWithButtonsShow : RalvaRioTurnoPietanzaBase
    {
        public RalvaRioTurnoPietanzaWithButtonsShow()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (!device.RenderingEnabled) { return false; }

            // No comanda means nothing is drawn and false is returned.
            if (device.Comanda == null) { return false; }

            int x1 = Due_HashtableUtils.SafeGet(parameters, "x1", 65);
            int y1 = Due_HashtableUtils.SafeGet(parameters, "y1", 140);

            // A non-row selection draws nothing but still returns true.
            if (device.ComandaSelectedItem != null && device.ComandaSelectedItem is zennoLia.RigaComanda)
            {
                Display.SetGraphicLocation(x1, y1);
                Display.ExtGraphicsShowIcon(BUTTON_TP_ICON, (int)(EldaTor.ICON_POSITION_ATTRIBUTES.ICP_INVERTED_MODE), BUTTON_TP_KEY, (int)EldaTor.TOUCH_TYPES.TT_GRAPHIC_KEY, 0, LIST_NAME_TURNI);
            }

            return true;
        }
    }
}
