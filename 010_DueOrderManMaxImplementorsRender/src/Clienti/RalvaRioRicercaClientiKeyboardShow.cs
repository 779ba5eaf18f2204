/*
 * Opens the customer search view: a titled message window first, then the alphanumeric keyboard's
 * loader macro run on the device's channel. Touch is re-enabled after that, and a keyboard string
 * prompt is opened last.
 */
using System.Collections;
using log4net;
using EldaTor;
using Due.Sys;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
using Due.Utils;
namespace Due.OrderMan.Max.Implementors.Rendering.Clienti
{
    public sealed class RalvaRioRicercaClientiKeyboardShow : RalvaRioRicercaClientiKeyboardBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioRicercaClientiKeyboardShow));

        public override bool Execute(
            Due_OrderManDevice device
            , string msg
            , Hashtable parameters
            )
        {
            base.Execute(device, msg, parameters);

            // Nothing is drawn and false is returned when rendering is disabled.
            if (!device.RenderingEnabled) return false;
            
            //inizializzo la vista
            Display.MessageWindow(GetLocalizedString("OrderCustomerSearchEngineTitle"));

            // The keyboard comes from the registered AlphaNumericKeyboard component, so that
            // component must be present in Components when this step runs.
            var command = OrderManManagerMax.Components["AlphaNumericKeyboard"].Loader;
            Channel.RunMacro(device, command);

            //rimetto in marcia touch
            Display.TouchEnable();

            Display.flushkeyboard();
            Display.getstring(2, 2, 22);

            return true;
        }
    }
}
