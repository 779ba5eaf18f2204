using System;
using System.Collections;
using Due.OrderMan.Core;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.CreazioneFidelityCodice {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioCreazioneFidelityCodiceKeyboardShow"/>
    ///</summary>
    public sealed class RalvaRioCreazioneFidelityCodiceKeyboardShow : RalvaRioCreazioneFidelityCodiceKeyboardBase {
        readonly static ILog _log = LogManager.GetLogger(typeof (RalvaRioCreazioneFidelityCodiceKeyboardShow));

        /// <summary>
        /// Costruttore
        /// </summary>
        public RalvaRioCreazioneFidelityCodiceKeyboardShow() {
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
            if (!device.RenderingEnabled) {
                return false;
            }
            Display.MessageWindow(GetLocalizedString("Title"));

            Due_IOrderManCommand alphaNumericKeyboardCmd = OrderManManagerMax.Components["AlphaNumericKeyboard"].Loader;
            Channel.RunMacro(device, alphaNumericKeyboardCmd);

            Display.TouchEnable();
            Display.flushkeyboard();
            Display.getstring(2, 2, 22);
            return true;
        }
    }
}
