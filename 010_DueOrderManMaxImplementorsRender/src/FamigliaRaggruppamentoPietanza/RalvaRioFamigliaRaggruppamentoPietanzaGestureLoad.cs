using System;
using System.Collections;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.FamigliaRaggruppamentoPietanza {
    /// <summary>
    /// Widget per il load della GUI iniziale
    /// </summary>
    public sealed class RalvaRioFamigliaRaggruppamentoPietanzaGestureLoad : RalvaRioFamigliaRaggruppamentoPietanzaLoadBase {
        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioFamigliaRaggruppamentoPietanzaGestureLoad() {
        }

        /// <summary>
        /// Esegue la logica di render con keyboard
        /// </summary>
        ///<param name="device">la periferica sulla quale innestare il file di dati</param>
        ///<param name="msg">il messaggio che verrà visualizzato</param>
        ///<param name="parameters">i parametri aggiuntivi</param>
        ///<returns>Vero se l'operazione è andata a buon fine, Falso altrimenti</returns>
        public override Boolean Execute(Due_OrderManDevice device, String msg, Hashtable parameters) {
            base.Execute(device, msg, parameters);

            //Esegue il render del messaggio di load
            RenderLoadMessage(device, msg);

            //Carica la lista delle famiglie di raggruppamento
            LoadListFamiglieRaggruppamento();

            device.KeyCodesForLists.Add(BUTTON_FRP_KEY);
            return true;
        }
    }
}
