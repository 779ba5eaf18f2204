/*
 * Gesture variant of the dish round load. It renders the load message, writes the rounds list
 * through LoadListTurni and registers BUTTON_TP_KEY for lists. It loads no icon and always returns
 * true.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.OrderMan.Turni;
using Due.Utils;
using log4net;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.TurnoPietanza
{
    public sealed class RalvaRioTurnoPietanzaGestureLoad : RalvaRioTurnoPietanzaLoadBase
    {
        public RalvaRioTurnoPietanzaGestureLoad()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);
            RenderLoadMessage(device, msg);

            LoadListTurni();

            device.KeyCodesForLists.Add(BUTTON_TP_KEY);

            return true;
        }
    }
}
