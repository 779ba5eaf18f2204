/*
 * Load step of the customer search keyboard, which only reports loading progress.
 */
using System.Collections;
using System.Windows.Forms;
using log4net;
using EldaTor;
using Due.Sys;
using Due.OrderMan.Core;
using Due.Utils;
namespace Due.OrderMan.Max.Implementors.Rendering.Clienti
{
    public sealed class RalvaRioRicercaClientiKeyboardLoad : RalvaRioRicercaClientiKeyboardBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioRicercaClientiKeyboardLoad));

        public override bool Execute(
            Due_OrderManDevice device
            , string msg
            , Hashtable parameters
            )
        {
            base.Execute(device, msg, parameters);

            // With detailed info on, the given message is shown, or the localized LoadMessage when
            // it is null; otherwise only a progress step is rendered.
            if (ShowDetailedInfoOnLoad)
                Display.RenderMessage(msg ?? GetLocalizedString("LoadMessage"));
            else
                Display.RenderStep();
            return true;
        }
    }
}
