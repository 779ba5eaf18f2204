/*
 * Handles text typed on the numeric keyboard. The final character is removed and the rest is
 * treated as a table name. A found table is selected through RalvaRioTavoloUtils.GoToTavolo.
 * Otherwise the device falls back to its default room with no table.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using log4net;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
    public sealed class RalvaRioTavoloByNumericKeyboardHandleEvent : RalvaRioSaleTavoliAdvancedBase
    {
        public RalvaRioTavoloByNumericKeyboardHandleEvent()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            string keyCodes = MelviTro.GetKeyCodes(parameters);

            if (keyCodes != null)
            {
                // Accepted input has at least two characters, or exactly one character with code
                // 17. Null, empty or any other single character returns false.
                if (keyCodes.Length > 1 || (keyCodes.Length == 1 && keyCodes[0] == 17))
                {
                    // Example: a single char 17 gives an empty name, so the lookup fails, the
                    // device is reset, and no message is shown because length is not above 1.
                    string tavoloName = keyCodes.Substring(0, keyCodes.Length - 1); // Tolgo l'ultimo carattere

                    zennoLia.Sala sala;
                    zennoLia.Tavolo tavolo;

                    RalvaRioTavoloUtils.GetTavoloByName(device, DAL, tavoloName, out sala, out tavolo);

                    if (sala != null && tavolo != null)
                    {
                        // Saved before the device fields change, so GoToTavolo receives the
                        // previous table.
                        zennoLia.Tavolo oldTavolo = device.Tavolo;
                        device.Sala = sala;
                        device.Tavolo = tavolo;

                        return RalvaRioTavoloUtils.GoToTavolo(device, this, oldTavolo);
                    }
                    else
                    {
                        // On a failed lookup the default room replaces the current one and the
                        // table is cleared.
                        device.Sala = device.SalaDefault;
                        device.Tavolo = null;

                        // The error box is shown only when a name was actually typed; the
                        // single-character case stays silent.
                        if (keyCodes.Length > 1)
                        {
                            string title = GetLocalizedString("NoTableFoundErrorTitle");
                            string message = GetLocalizedString("NoTableFoundErrorMessage") + tavoloName;

                            Display.MessageBox(title, message);
                        }

                        return true;
                    }
                }
            }

            // Reached when keyCodes is null or is one character other than 17.
            return false;
        }
    }
}
