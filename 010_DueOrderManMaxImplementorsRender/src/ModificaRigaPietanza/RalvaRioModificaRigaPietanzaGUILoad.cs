/*
 * Load step of the edit-line screen: it runs the base command, shows the load message, draws
 * nothing in advance and returns true.
 */
using System.Collections;

using log4net;

using Due.OrderMan.Core;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.ModificaRigaPietanza
{
    public sealed class RalvaRioModificaRigaPietanzaGUILoad : RalvaRioModificaRigaPietanzaGUIBase
    {        
        public RalvaRioModificaRigaPietanzaGUILoad()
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
