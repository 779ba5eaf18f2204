/*
 * Load step for the advanced table button. It renders the load message, then registers the button
 * key in the device's list key codes so the key counts as a list trigger. It always returns true.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using log4net;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
    public sealed class RalvaRioTavoliAdvancedLoad : RalvaRioSaleTavoliAdvancedBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioTavoliAdvancedLoad));

        public RalvaRioTavoliAdvancedLoad()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);
            RenderLoadMessage(device, msg);

            // Added on every load, so a repeated load adds the key again.
            device.KeyCodesForLists.Add(TAVOLI_ADVANCED_BUTTON_KEY);

            return true;
        }
    }
}
