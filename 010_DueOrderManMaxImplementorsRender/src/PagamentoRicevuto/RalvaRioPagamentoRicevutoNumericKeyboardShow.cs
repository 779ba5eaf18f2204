/*
 * Shows the received-money keyboard when rendering is enabled. It opens a titled window and
 * replays the macro of the NumericDecimalKeyboard component's loader on the device. It then
 * enables touch, flushes the keyboard and starts string input.
 */
using System.Collections;

using log4net;

using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.StampaDocumento;

namespace Due.OrderMan.Max.Implementors.Rendering.PagamentoRicevuto
{
    public sealed class RalvaRioPagamentoRicevutoNumericKeyboardShow : RalvaRioStampaDocumentoGUIBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioPagamentoRicevutoNumericKeyboardShow));

        public RalvaRioPagamentoRicevutoNumericKeyboardShow()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (!device.RenderingEnabled)
                return false;

            Display.MessageWindow(GetLocalizedString("Title"));

            Due_OrderManWorkFlowComponent component = OrderManManagerMax.Components["NumericDecimalKeyboard"];
            Due_IOrderManCommand loader = component.Loader;
            Channel.RunMacro(device, loader);

            Display.TouchEnable();
            Display.flushkeyboard();
            // Starts string input with a limit of 22 characters; the typed keys reach the event
            // command as key codes.
            Display.getstring(2, 2, 22);
            return true;
        }
    }
}
