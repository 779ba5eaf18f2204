/*
 * Handles the edit-line button on the main screen. When key 113 arrives and the selected order
 * item is a RigaComanda, it moves the device to the edit-line GUI and returns true. Any other key
 * or selection returns false.
 */
using System.Collections;

using log4net;

using zennoLia;

using Due.Globalization;
using Due.Utils;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.ModificaRigaPietanza
{
    public sealed class RalvaRioModificaRigaPietanzaHandleEvent : RalvaRioModificaRigaPietanzaBase
    {
        public RalvaRioModificaRigaPietanzaHandleEvent()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);

            if (device.LastKeyCode == BUTTON_MRP_KEY)
            {
                if ((device.ComandaSelectedItem != null) && (device.ComandaSelectedItem is RigaComanda))
                {
                    device.State = "RENDER_MODIFICA_RIGA_GUI";
                    // Stored as the resumable state too, so a later resume reopens the edit
                    // screen.
                    device.LastResumableState = "RENDER_MODIFICA_RIGA_GUI";
                    return true;
                }

                return false;
            }

            return false;
        }
    }
}
