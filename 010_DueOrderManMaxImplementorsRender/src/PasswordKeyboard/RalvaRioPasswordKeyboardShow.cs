/*
 * Shows the password keyboard when rendering is enabled, by replaying on the device the macro held
 * by the PasswordKeyboard component's loader; with rendering disabled it returns false.
 */
using System.Collections;

using log4net;

using Due.OrderMan.Core;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.PasswordKeyboard
{
    public sealed class RalvaRioPasswordKeyboardShow : RalvaRioPasswordKeyboardBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioPasswordKeyboardShow));

        public RalvaRioPasswordKeyboardShow()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (!device.RenderingEnabled)
                return false;

            Due_OrderManWorkFlowComponent component = OrderManManagerMax.Components["PasswordKeyboard"];
            Due_IOrderManCommand loader = component.Loader;
            Channel.RunMacro(device, loader);

            return true;
        }
    }
}
