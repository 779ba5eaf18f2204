/*
 * Load step of the merge-tables screen: it runs the base command, renders the loading message for
 * msg and always reports the event as handled.
 */
using System.Collections;
using Due.EasyPos;
using Due.OrderMan.Core;
using Due.Utils;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.UnisciTavoli
{
    public sealed class RalvaRioUnisciTavoliGUILoad : RalvaRioUnisciTavoliGUIBase
    {
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);
            return true;
        }
    }
}
