/*
 * Opens the numeric-keyboard table prompt. It shows a titled window, runs the loader macro of the
 * "NumericDecimalKeyboard" component, enables touch, flushes the keyboard and starts string input.
 */
using Due.OrderMan.Core;
using log4net;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
    public sealed class RalvaRioTavoloByNumericKeyboardShow : RalvaRioSaleTavoliAdvancedBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioTavoloByNumericKeyboardShow));

        public RalvaRioTavoloByNumericKeyboardShow()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // With rendering disabled nothing is shown and false is returned.
            if (!device.RenderingEnabled) { return false; }
            
            Display.MessageWindow(GetLocalizedString("Title"));

            // The indexer lookup requires a component registered under "NumericDecimalKeyboard".
            Due_IOrderManCommand keyboardLoader = OrderManManagerMax.Components["NumericDecimalKeyboard"].Loader;
            Channel.RunMacro(device, keyboardLoader);

            Display.TouchEnable();
            // Flushed before getstring, so keys pressed earlier do not end up in the typed text.
            Display.flushkeyboard();

            Display.getstring(2, 2, 22);

            return true;
        }
    }
}
