/*
 * Handles a key on the edit-line screen. It returns false when there is no order or the selected
 * item is not an order line. Otherwise the description and price keys move the device to their
 * input states, and the back key returns it to the main screen. Any other code goes to
 * double-click handling.
 */
using System.Collections;

using log4net;

using zennoLia;

using Due.Globalization;
using Due.Utils;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.ModificaRigaPietanza
{
    public sealed class RalvaRioModificaRigaPietanzaGUIHandleEvent : RalvaRioModificaRigaPietanzaGUIBase
    {
        public RalvaRioModificaRigaPietanzaGUIHandleEvent()
        {           
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);

            if (device.Comanda == null)
                return false;

            RigaComanda riga = device.ComandaSelectedItem as RigaComanda;
            if (riga == null)
                return false;

            switch (device.LastKeyCode)
            {
                // -1 is the fallback when no single key code was found; it goes to
                // HandleUnsupportedKeyCode along with the RENDER_MAIN state name.
                case -1:
                    return Display.HandleUnsupportedKeyCode(device, device.LastKeyCode, "RENDER_MAIN");

                case BUTTON_EDIT_DESCR_KEY:
                    // LastResumableState is set with State so a resume lands on the same input
                    // screen.
                    device.LastResumableState = "RENDER_DESCRIZIONE_RIGA_PIETANZA_INPUT";
                    device.State = "RENDER_DESCRIZIONE_RIGA_PIETANZA_INPUT";
                    return true;

                case BUTTON_EDIT_PRICE_KEY:
                    device.LastResumableState = "RENDER_IMPORTO_RIGA_PIETANZA_INPUT";
                    device.State = "RENDER_IMPORTO_RIGA_PIETANZA_INPUT";
                    return true;

                case BUTTON_BACK_TO_COMANDA_KEY:
                    device.LastResumableState = "RENDER_MAIN";
                    device.State = "RENDER_MAIN";
                    return true;
            }
            
            return Display.HandleDoubleClick(device, device.LastKeyCode);
        }
    }
}
