using System;
using System.Collections;
using Due.Fidelity;
using Due.OrderMan.Core;
using Due.Sys;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.CreazioneFidelityCodice {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioCreazioneFidelityCodiceKeyboardHandleEvent"/>
    ///</summary>
    public class RalvaRioCreazioneFidelityCodiceKeyboardHandleEvent : RalvaRioCreazioneFidelityCodiceKeyboardBase {
        readonly static ILog _log = LogManager.GetLogger(typeof (RalvaRioCreazioneFidelityCodiceKeyboardHandleEvent));

        private Due_FidelityManager _lazyFidelityManager;
        /// <summary>
        /// Gestore delle fidelity
        /// </summary>
        public Due_FidelityManager FidelityManager {
            get {
                if (_lazyFidelityManager == null) {
                    _lazyFidelityManager = Due_ManagersPool.GetManager<Due_FidelityManager>();
                }
                return _lazyFidelityManager;
            }
        }

        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioCreazioneFidelityCodiceKeyboardHandleEvent() {
        }

        /// <summary>
        /// Esegue la logica di gestione dell'evento della tastiera alfanumerica
        /// </summary>
        /// <param name="device">La periferica interessata</param>
        /// <param name="msg">Il messaggio</param>
        /// <param name="parameters">I parametri</param>
        /// <returns>Vero se l'operazione è andata a buon fine, falso in caso contrario</returns>
        public override Boolean Execute(Due_OrderManDevice device, String msg, Hashtable parameters) {
            base.Execute(device,msg,parameters);
            try {
                //Legge i codici tasto ricevuti
                String value = MelviTro.GetKeyCodes(parameters);
                if(value != null && value.Length > 1) {
                    //Elimina il codice tasto OK
                    String strValue = value.Substring(0, value.Length - 1);
                    _log.DebugFormat("Created fidelity with code={0}",strValue);
                    if (FidelityManager.Exists(strValue)) {
                        throw new Due_OrderManException(GetLocalizedString("TheGivenCodeAlreadyExists"));
                    }
                    device.PropertyBag["currentlyCreatedFidelityCode"] = strValue;
                    return true;
                } else {
                    throw new Due_OrderManException(GetLocalizedString("YouMustSpecifyACardCode"));
                }
            } catch(Due_OrderManException ex) {
                _log.Warn("Cannot set fidelity code",ex);
                Display.MessageBox(GetLocalizedString("ErrorTitle"), ex.Message);
                device.LastResumableState = "HANDLE_ERROR_ON_FIDELITY_CARD_CREATION_GUI";
                device.State = "HANDLE_ERROR_ON_FIDELITY_CARD_CREATION_GUI";
                return false;
            }
        }       
    }
}
