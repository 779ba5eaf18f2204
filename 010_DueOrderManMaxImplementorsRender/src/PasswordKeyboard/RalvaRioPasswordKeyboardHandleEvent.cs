/*
 * Edits the device's keyboard buffer from one key code. Codes 17, 31 and 255 clear it, 254 removes
 * its last character, and a space or codes 48 to 90 are appended as characters. It always returns
 * true.
 */
using System.Collections;

using log4net;

using Due.Globalization;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.PasswordKeyboard
{
    public class RalvaRioPasswordKeyboardHandleEvent : RalvaRioPasswordKeyboardBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioPasswordKeyboardHandleEvent));
        
        public RalvaRioPasswordKeyboardHandleEvent()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);

            // Annulla
            if (device.LastKeyCode == 17)
            {
                // 17 is also the default okCode the load command gives its OK button.
                device.KeyboardBuffer = "";                
            }

            // 31 is the code of the back button drawn by the load command.
            if (device.LastKeyCode == 31)
            {
                device.KeyboardBuffer = "";
            }

            // Cancella
            if (device.LastKeyCode == 254 && device.KeyboardBuffer.Length > 0)
                device.KeyboardBuffer = device.KeyboardBuffer.Substring(0, device.KeyboardBuffer.Length - 1);

            // CL
            if (device.LastKeyCode == 255)
            {
                device.KeyboardBuffer = "";
            }

            // Spazio
            if (device.LastKeyCode == 32)
                device.KeyboardBuffer += (char)device.LastKeyCode;
            
            // Lettere e numeri
            if (device.LastKeyCode >= 48 && device.LastKeyCode <= 90)
            {
                // 48 to 90 spans the ASCII digits, the upper-case letters and the symbols between
                // them; code 65 appends 'A'.
                device.KeyboardBuffer += (char)device.LastKeyCode;                
            }
                 
            return true;
        }
    }
}
