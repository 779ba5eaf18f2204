using System;
using System.Collections;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.Sys;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.DeleteOrder {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioDeleteOrderGUIHandleEvent"/>
    ///</summary>
    public sealed class RalvaRioDeleteOrderGUIHandleEvent : RalvaRioDeleteOrderGUIBase {
        /// <summary>
        /// Gestore della comanda
        /// </summary>
        private Due_OrderManComandaManager _comandaManager;
        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioDeleteOrderGUIHandleEvent() {
            _comandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
        }

        ///<summary>
        /// Esegue la logica di invio del messaggio al terminale
        ///</summary>
        ///<param name="device">il dispositivo interessato</param>
        ///<param name="msg">il messaggio che verrà visualizzato</param>
        ///<param name="parameters">i parametri aggiuntivi</param>
        ///<returns>Vero se l'operazione è andata a buon fine, Falso altrimenti</returns>
        public override Boolean Execute(Due_OrderManDevice device, String msg, Hashtable parameters) {
            base.Execute(device, msg, parameters);
            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
            switch(device.LastKeyCode) {
                //Btn procedi
                case BUTTON_PROCEDI_KEY:
                    _comandaManager.DeleteOrder(device);
                    device.LastResumableState = "RENDER_MAIN";
                    device.State = "RENDER_MAIN";

                    device.LastAddedPietanza = null;
                    device.TurnoOfLastAddedPietanza = 1;
                    device.FamigliaOfLastAddedPietanza = 1;
                    device.CategoriaPietanze = null;
                    device.CategoriaVariazioniAggiunteSelectedItem = null;
                    device.CategoriaVariazioniDiminuzioniSelectedItem = null;
                    device.CategoriaVariazioniSelectedItem = null;
                    device.Comanda = null;
                    device.Tavolo = null;
                    device.FamigliaComandaAttiva = 1;
                    return true;
                //Btn ritorna alla comanda
                case BUTTON_BACK_TO_COMANDA_KEY:
                    device.LastResumableState = "RENDER_MAIN";
                    device.State = "RENDER_MAIN";
                    return true;
                case -1:
                    return Display.HandleUnsupportedKeyCode(device, device.LastKeyCode, "RENDER_MAIN");
                default:
                    return Display.HandleDoubleClick(device, device.LastKeyCode);
            }
        }
    }
}
