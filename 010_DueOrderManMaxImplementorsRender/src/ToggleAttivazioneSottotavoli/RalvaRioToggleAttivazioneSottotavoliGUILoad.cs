/*
 * Load step for the sub-table toggle screen. It runs the base step, renders the load message and
 * always returns true.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using log4net;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.ToggleAttivazioneSottotavoli
{
    public sealed class RalvaRioToggleAttivazioneSottotavoliGUILoad : RalvaRioToggleAttivazioneSottotavoliGUIBase
    {
        public RalvaRioToggleAttivazioneSottotavoliGUILoad()
            : base()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);
            RenderLoadMessage(device, msg);

            return true;
        }
    }
}
