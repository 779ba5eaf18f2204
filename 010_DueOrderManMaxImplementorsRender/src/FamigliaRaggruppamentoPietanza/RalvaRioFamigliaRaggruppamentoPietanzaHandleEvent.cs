using System.Collections;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.Utils;
using zennoLia;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.FamigliaRaggruppamentoPietanza {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioFamigliaRaggruppamentoPietanzaHandleEvent"/>
    ///</summary>
    public sealed class RalvaRioFamigliaRaggruppamentoPietanzaHandleEvent : RalvaRioFamigliaRaggruppamentoPietanzaBase {
        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioFamigliaRaggruppamentoPietanzaHandleEvent() {
        }

        ///<summary>
        /// Esegue la logica di invio del messaggio al terminale
        ///</summary>
        ///<param name="device">il dispositivo interessato</param>
        ///<param name="msg">il messaggio che verrà visualizzato</param>
        ///<param name="parameters">i parametri aggiuntivi</param>
        ///<returns>Vero se l'operazione è andata a buon fine, Falso altrimenti</returns>
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters) {
            base.Execute(device, msg, parameters);
            string listName = Due_HashtableUtils.SafeGet(parameters, "listName", string.Empty);
            if (!listName.HasContent()) {
                return false;
            }
            if (listName != LIST_NAME_FAMIGLIE_RAGGRUPPAMENTO_PIETANZA) {
                return false;
            }
            EldaTor.LIST_CLOSING_REASONS closeReason = MelviTro.GetCloseReason(parameters, LIST_CLOSING_REASONS.IT_CONTROLLO);
            if (closeReason == LIST_CLOSING_REASONS.IT_CANCEL) {
                return true;
            }
            int selItemIndex = Due_HashtableUtils.SafeGet(parameters, "index", -1);
            if (selItemIndex <= 0) {
                return false;
            }
            //Prende la riga corrente della comanda
            if (device.ComandaSelectedItem != null && device.ComandaSelectedItem is RigaComanda) {
                RigaComanda row = (RigaComanda)device.ComandaSelectedItem;

                int selectedFamily = selItemIndex.Constraint(0, int.MaxValue);
                //Setta la nuova famiglia
                DAL.SetFamiglia(device, row, selectedFamily);
                return true;
            }
			return false;
		}
	}
}
