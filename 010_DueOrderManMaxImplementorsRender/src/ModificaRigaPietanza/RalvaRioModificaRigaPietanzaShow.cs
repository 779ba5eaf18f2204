/*
 * Draws the edit button for the selected order line as a graphic icon, after the shared base step
 * has run. It returns false without drawing when rendering is off or no order is loaded. Otherwise
 * it clears the cached last rendered total so that the total is drawn again.
 */
using System.Collections;
using Due.Utils;
using zennoLia;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;

namespace Due.OrderMan.Max.Implementors.Rendering.ModificaRigaPietanza
{
    public sealed class RalvaRioModificaRigaPietanzaShow : RalvaRioModificaRigaPietanzaBase
    {
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (!device.RenderingEnabled)
            {
                return false;
            }

            if (device.Comanda == null)
            {
                return false;
            }

            // The icon position comes from the x1 and y1 parameters, which fall back to 140 and
            // 90.
            var x1 = parameters.SafeGet("x1", 140);
            var y1 = parameters.SafeGet("y1", 90);

            // Reset immagine totale
            RalvaRioComandaTotaleShow.SetLastRenderedOrderTotal(device, string.Empty);

            // Crea pulsante di modifica riga
            if (device.ComandaSelectedItem != null && device.ComandaSelectedItem is RigaComanda)
            {
                Display.SetGraphicLocation(x1, y1);
                Display.ExtGraphicsShowIcon(BUTTON_MRP_ICON, 1, BUTTON_MRP_KEY, 8, 0, "");
            }

            return true;
        }
    }
}
