using System;
using System.Collections;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.DeleteOrder {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioDeleteOrderGUILoad"/>
    ///</summary>
    public sealed class RalvaRioDeleteOrderGUILoad : RalvaRioDeleteOrderGUIBase {
        ///<summary>
        /// Costruttore
        ///</summary>
        public RalvaRioDeleteOrderGUILoad() {
        }

        ///<summary>
        /// Esegue la logica di render con keyboard
        ///</summary>
        ///<param name="device">la periferica sulla quale innestare il file di dati</param>
        ///<param name="msg">il messaggio che verrà visualizzato</param>
        ///<param name="parameters">i parametri aggiuntivi</param>
        ///<returns>Vero se l'operazione è andata a buon fine, Falso altrimenti</returns>
        public override Boolean Execute(Due_OrderManDevice device, String msg, Hashtable parameters) {
            base.Execute(device, msg, parameters);
            //Esegue il render del messaggio di load
            RenderLoadMessage(device, msg);
            return true;
        }
    }
}
