/*
 * Handles input for the order-total area. Only the print-order key is acted on. The order is first
 * checked for printability; on failure a localized error box is shown and the device returns to
 * the main render state. On success the order is printed and the main view is forced to redraw.
 * Any other key returns true without action.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaTotale
{
    using System.Collections;
    using Due.OrderMan.Core;
    using Due.OrderMan.Max.Implementors.Rendering.Comanda;
    using log4net;
    using zennoLia = global::zennoLia;
    using Due.Utils;
    using Due.OrderMan.Max.Implementors.Rendering.MenuCard;

    public sealed class RalvaRioComandaTotaleHandleEvent : RalvaRioComandaTotaleBase
    {
        public RalvaRioComandaTotaleHandleEvent() 
            : base() { }

        private static ILog _log = LogManager.GetLogger(typeof(RalvaRioComandaTotaleHandleEvent ));

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // The key code is stored on the device before it is checked, so it is kept even for
            // keys ignored here.
            device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters);

            if (device.LastKeyCode == BUTTON_PRINT_ORDER_KEY)
            {
                string outMessage = "";

                if (!((zennoLia._Comanda)device.Comanda).TestaSeOkPerStampaSuCDP(ref outMessage))
                {
                    RalvaRioMenuCardUtils.Display.MessageBox(
                        device.ComandaManager.GetLocalizedString("VariationErrorTitle"),
                        device.ComandaManager.GetLocalizedString("VariationErrorBody"));

                    // Both the current and resumable states are set to RENDER_MAIN, and the
                    // pending GUI refresh is reset, before false is returned.
                    device.LastResumableState = "RENDER_MAIN";
                    device.State = "RENDER_MAIN";
                    device.ResetGuiRefreshPendingMode();
                    return false;
                }

                // The second argument is true only when fast order printing is disabled.
                ComandaManager.PrintOrder(device, ComandaManager.EnableFastOrderPrint == false);

                device.State = "FORCE_RENDER_MAIN";
                device.LastResumableState = "FORCE_RENDER_MAIN";
            }

            return true;
        }
    }
}
