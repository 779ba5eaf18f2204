using System.Collections;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.RecuperoPreconto
{
    public sealed class RalvaRioRecuperoPrecontoGUILoad : RalvaRioRecuperoPrecontoGUIBase
    {
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            return true;
        }
    }
}
