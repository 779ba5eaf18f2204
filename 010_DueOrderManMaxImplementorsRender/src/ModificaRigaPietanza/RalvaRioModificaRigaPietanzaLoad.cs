/*
 * Load step of the edit-line button: it shows the load message and loads the button icon file
 * under the name shared through the base, then returns true.
 */
using System.Collections;

using log4net;

using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.ModificaRigaPietanza
{
    public sealed class RalvaRioModificaRigaPietanzaLoad : RalvaRioModificaRigaPietanzaBase
    {
        public RalvaRioModificaRigaPietanzaLoad()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            Display.LoadIconFile(device, "modRiga.om.icon", true, BUTTON_MRP_ICON);
            return true;
        }
    }
}
