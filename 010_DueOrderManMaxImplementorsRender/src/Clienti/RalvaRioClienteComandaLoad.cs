/*
 * Load step of the order-customer commands: it shows a load message and then adds the customer
 * button key to the device's list key codes.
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
    public sealed class RalvaRioClienteComandaLoad : RalvaRioClienteComandaBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioClienteComandaLoad));

        public override bool Execute(
            Due_OrderManDevice device
            , string msg
            , Hashtable parameters
            )
        {
            base.Execute(device, msg, parameters);

            // With detailed info on, a null message falls back to the localized OrderCustomerLoad
            // text; otherwise the inherited RenderLoadMessage is used.
            if (ShowDetailedInfoOnLoad)
                Display.RenderMessages(
                    device
                    , msg ?? GetLocalizedString("OrderCustomerLoad")
                    );
            else
                RenderLoadMessage(device, msg);

            device.KeyCodesForLists.Add(CLIENTE_COMANDA_BUTTON_KEY);

            return true;
        }
    }
}
