/*
 * Draws the order's customer label. When the GUI needs a full refresh, it blanks the label area.
 * Then, if the order has a customer, it prints a localized prefix followed by the upper-cased
 * customer description at the same spot. It returns false when rendering is off or there is no
 * order.
 */
using System.Collections;
using EldaTor;
using Due.Sys;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
using Due.Utils;
namespace Due.OrderMan.Max.Implementors.Rendering.Clienti
{
    public sealed class RalvaRioClienteComandaShow : RalvaRioClienteComandaBase
    {
        public override bool Execute(
            Due_OrderManDevice device
            , string msg
            , Hashtable parameters
            )
        {
            base.Execute(device, msg, parameters);

            if (!device.RenderingEnabled) return false;

            if (device.Comanda == null) return false;
            // A touch-only refresh skips all drawing here, since this view registers no touch
            // areas.
            if (device.IsRefreshNeededForGui(this) && !device.IsOnlyTouchDefinitionNeededForGui(this))
            {
                // Position comes from parameters x1 and y1, defaulting to 70 and 143.
                var xLoc = Due_HashtableUtils.SafeGet(parameters, "x1", 70);
                var yLoc = Due_HashtableUtils.SafeGet(parameters, "y1", 143);

                //cancello la label del cliente di default
                Display.SetGraphicLocation(xLoc, yLoc);
                Display.FontProp(device, 68, 0, 4);
                Display.PrintOEM("         ");

                //visualizzo la label del cliente di default
                if (DAL.HasClienteComanda(device))
                {
                    var clienteComanda = DAL.GetClienteComanda(device);
                    // The length argument 9 matches the nine blanks printed above.
                    var clienteAcro = Due_StringUtils.ToString(clienteComanda.Description, string.Empty, 9);
                    var renderString = Due_StringUtils.TransformCasing(clienteAcro, Due_StringUtils.Due_StringCasingTransform.UpperCase);
                    var label = GetLocalizedString("OrderCustomerAcronym") + renderString;

                    Display.FontProp(device, 4, 0, 4);
                    Display.SetGraphicLocation(xLoc, yLoc);
                    Display.PrintOEM(label);
                }
            }
            return true;
        }
    }
}
