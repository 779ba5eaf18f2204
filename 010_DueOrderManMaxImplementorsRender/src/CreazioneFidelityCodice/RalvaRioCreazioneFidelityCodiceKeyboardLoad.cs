using System;
using System.Collections;
using Due.OrderMan.Core;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.CreazioneFidelityCodice {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioCreazioneFidelityCodiceKeyboardLoad"/>
    ///</summary>
    public sealed class RalvaRioCreazioneFidelityCodiceKeyboardLoad : RalvaRioCreazioneFidelityCodiceKeyboardBase {
        readonly static ILog _log = LogManager.GetLogger(typeof (RalvaRioCreazioneFidelityCodiceKeyboardLoad));
        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioCreazioneFidelityCodiceKeyboardLoad() {
        }

        ///<summary>
        /// Esegue la logica di render con keyboard
        ///</summary>
        ///<param name="device">la periferica sulla quale innestare il file di dati</param>
        ///<param name="msg">il messaggio che verrà visualizzato</param>
        ///<param name="parameters">i parametri aggiuntivi</param>
        ///<returns>Vero se l'operazione è andata a buon fine, Falso altrimenti</returns>
        public override Boolean Execute(Due_OrderManDevice device, String msg, Hashtable parameters) {
            //Salva il log
            base.Execute(device,msg,parameters);
            RenderLoadMessage(device,msg);
            return true;
        }
    }
}
