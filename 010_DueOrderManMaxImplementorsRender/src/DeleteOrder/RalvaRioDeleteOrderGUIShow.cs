using System;
using System.Collections;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.Sys;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.DeleteOrder {
    ///<summary>
    /// Implementazione di <see cref="RalvaRioDeleteOrderGUIShow"/>
    ///</summary>
    public sealed class RalvaRioDeleteOrderGUIShow : RalvaRioDeleteOrderGUIBase {
        ///<summary>
        /// Costruttore
        ///</summary>
        public RalvaRioDeleteOrderGUIShow() {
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
            if (!device.RenderingEnabled) {
                return false;
            }
            //Cerca le righe validi stampate
            Boolean foundRowsToDelete = ComandaManager.HasPrintedValidRowsOrPrintedDeletedRow(device);

            int screenWidth = Due_HashtableUtils.SafeGet<Int32>(parameters, Display.WidthParameterName, 160);
            int screenHeight = Due_HashtableUtils.SafeGet<Int32>(parameters, Display.HeightParameterName, 160);
            Display.MessageWindow(GetLocalizedString("Title"));

            if (foundRowsToDelete) {
                Display.RenderMessage(GetLocalizedString("Message"), false, 3, 3);
                Display.AddButton(screenWidth, BUTTON_PROCEDI_KEY, GetLocalizedString("Go"), 20, 70, 0);
                Display.AddButton(screenWidth, BUTTON_BACK_TO_COMANDA_KEY,GetLocalizedString("No"), 100, 70, 0);
            } else {
                Display.RenderMessage(GetLocalizedString("NoRowsToDelete") + '\r' + GetLocalizedString("Message"), false, 3, 3);
                Display.AddButton(screenWidth, BUTTON_PROCEDI_KEY, GetLocalizedString("Go"), 20, 70, 0);
                Display.AddButton(screenWidth, BUTTON_BACK_TO_COMANDA_KEY, GetLocalizedString("GoBackToOrder"), 100, 70, 0);
            }
            Display.TouchEnable();
            return true;
        }
    }
}
