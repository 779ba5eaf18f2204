/*
 * Load step for the button variant of dish rounds. It loads "modTrn.om.icon" under the name "trnp"
 * and writes the rounds list. It then registers BUTTON_TP_KEY for lists and always returns true.
 */
using Due.OrderMan.Core;
using log4net;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.TurnoPietanza
{
    public sealed class RalvaRioTurnoPietanzaWithButtonsLoad : RalvaRioTurnoPietanzaLoadBase
    {
        public RalvaRioTurnoPietanzaWithButtonsLoad()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);
            RenderLoadMessage(device, msg);

            Display.LoadIconFile(device, "modTrn.om.icon", true, BUTTON_TP_ICON);

            LoadListTurni();

            device.KeyCodesForLists.Add(BUTTON_TP_KEY);

            return true;
        }
    }
}
