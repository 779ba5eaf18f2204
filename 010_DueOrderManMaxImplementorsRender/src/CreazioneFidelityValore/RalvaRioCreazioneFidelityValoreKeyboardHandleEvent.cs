/*
 * Creates a fidelity card from the amount typed on the numeric keyboard, using the card code
 * stored earlier in the device's property bag under "currentlyCreatedFidelityCode" by the
 * code-entry step, so that step must run first. The amount is read from the key codes, stripped of
 * the closing OK key and parsed as a decimal in the default culture. The card is then created with
 * the configured template and the order's customer, if any. Every failure along the way is turned
 * into a Due_OrderManException. The outer catch shows that message and sends the device to the
 * fidelity-creation error state, returning false.
 */
using System;
using System.Collections;
using System.Data.SqlTypes;
using System.Globalization;
using Due.Fidelity;
using Due.Globalization;
using Due.OrderMan.Core;
using Due.Sys;
using log4net;
using Due.OrderMan.Clienti;

namespace Due.OrderMan.Max.Implementors.Rendering.CreazioneFidelityValore {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioCreazioneFidelityValoreKeyboardHandleEvent"/>
    ///</summary>
    public class RalvaRioCreazioneFidelityValoreKeyboardHandleEvent : RalvaRioCreazioneFidelityValoreKeyboardBase {
        readonly static ILog _log = LogManager.GetLogger(typeof (RalvaRioCreazioneFidelityValoreKeyboardHandleEvent));

        /// <summary>
        /// Resolved from the managers pool on first use of FidelityManager, not in the constructor.
        /// </summary>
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
        public RalvaRioCreazioneFidelityValoreKeyboardHandleEvent() {
        }

        /// <summary>
        /// Esegue la logica di gestione dell'evento della tastiera alfanumerica
        /// </summary>
        /// <param name="device">La periferica interessata</param>
        /// <param name="msg">Il messaggio</param>
        /// <param name="parameters">I parametri</param>
        /// <returns>Vero se l'operazione è andata a buon fine, falso in caso contrario</returns>
        public override Boolean Execute(Due_OrderManDevice device, String msg, Hashtable parameters) {
            // Base processing runs before any key codes are read, whatever their outcome.
            base.Execute(device,msg,parameters);
            try {
                //Legge i codici tasto ricevuti
                String value = MelviTro.GetKeyCodes(parameters);
                // The last key code is the OK key, so at least two characters are needed for any
                // amount to be present. For example, a value of "5" followed by OK has length 2
                // and yields "5"; OK alone has length 1 and is rejected.
                if(value != null && value.Length > 1) {
                    //Elimina il codice tasto OK
                    String strValue = value.Substring(0, value.Length - 1);
                    //Prende la cultura di default
                    CultureInfo culture = Due_LocalizationInfo.DEFAULT_CULTURE;
                    //Prova la conversione della stringa numerica nell'equivalente in decimale
                    Decimal decValue;
                    // AllowDecimalPoint alone rejects signs, group separators and surrounding
                    // spaces, so "-5" or a value with thousands separators fails. Only the default
                    // culture's decimal separator is accepted.
                    if (Decimal.TryParse(strValue, NumberStyles.AllowDecimalPoint, culture.NumberFormat, out decValue)) {
                        try {
                            // Null if the code step never stored a value for this device.
                            String code = (String)device.PropertyBag["currentlyCreatedFidelityCode"];
                            // The template id comes from an absolute setting, so the same template
                            // is used on every device.
                            Int32 defaultCardTemplateId = GetAbsoluteSetting<Int32>("CardTemplateId");
                            Due_OrderManCliente cli = DAL.GetClienteComanda(device);
                            // -1 stands for "no customer" when no customer is attached to the
                            // device's order.
                            Int32 clientId = cli != null ? cli.ID : -1;
                            //Crea il nuovo codice
                            Int32 newFidelity = FidelityManager.CreateFidelity(device,
                                                                               defaultCardTemplateId,
                                                                               clientId,
                                                                               code,
                                                                               DateTime.Now,
                                                                               SqlDateTime.MaxValue.Value,
                                                                               0.0,
                                                                               (Double) decValue,
                                                                               true,
                                                                               DateTime.Now,
                                                                               device.User.Username);
                            // Logged only after CreateFidelity returned without throwing.
                            _log.DebugFormat("Created fidelity card with code='{0}', value={1}, ID={2}",code,decValue,newFidelity);

                            // The stored code is cleared only on success, so after a failure it is
                            // still there for a retry.
                            device.PropertyBag["currentlyCreatedFidelityCode"] = null;
                        } catch(Exception ex){
                            // Any exception from the creation block, including a
                            // Due_OrderManException, is wrapped again with the same message so the
                            // outer catch handles it uniformly.
                            _log.Warn("Cannot create fidelity card",ex);
                            throw new Due_OrderManException(ex.Message,ex);
                        }
                    }else{
                        // Reached when the text is non-empty but does not parse with the rules
                        // above.
                        _log.Warn("Value not valid for fidelity card");
                        throw new Due_OrderManException(GetLocalizedString("YouMustSpecifyAValidCardValue"));
                    }
                } else {
                    // Covers a null key-code string as well as OK pressed with nothing typed.
                    _log.Warn("Value not specified for fidelity card");
                    throw new Due_OrderManException(GetLocalizedString("YouMustSpecifyACardValue"));
                }
            } catch(Due_OrderManException ex) {
                // All error paths converge here and show the localized or wrapped message in a
                // message box.
                _log.Warn("Cannot set fidelity code",ex);
                Display.MessageBox(GetLocalizedString("ErrorTitle"), ex.Message);
                // Both the resumable and the current state are set, so a later resume also returns
                // to the error screen.
                device.LastResumableState = "HANDLE_ERROR_ON_FIDELITY_CARD_CREATION_GUI";
                device.State = "HANDLE_ERROR_ON_FIDELITY_CARD_CREATION_GUI";
                return false;
            }
            // Reached only when the card was created and the stored code was cleared.
            return true;
        }       
    }
}
