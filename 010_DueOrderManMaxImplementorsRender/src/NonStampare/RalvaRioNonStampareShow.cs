/*
 * Draws the NonStampare toggle icon for the device's selected order row, at the position given by
 * x1 and y1, which default to (2, 142). It returns false and draws nothing when rendering is
 * disabled or there is no order; otherwise it returns true.
 */
using System.Collections;

using Due.Sys;
using Due.Utils;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.NonStampare
{
   public sealed class RalvaRioNonStampareShow:
      RalvaRioNonStampareBase
   {
      public RalvaRioNonStampareShow ()
      {

      }
      public override bool Execute (Due_OrderManDevice device, string msg, Hashtable parameters)
      {
         base.Execute(device, msg, parameters);
         if ( !device.RenderingEnabled )
         {
            return false;
         }
         if ( device.Comanda == null )
         {
            return false;
         }
         int x =
            Due_HashtableUtils.SafeGet<int> (parameters, "x1", 2);
         int y =
            Due_HashtableUtils.SafeGet<int> (parameters, "y1", 142);
         zennoLia.RigaComanda riga = device.ComandaSelectedItem as zennoLia.RigaComanda;
         if (riga != null)
         {
            Display.SetGraphicLocation(x, y);
            // A printable row shows the off icon and a non-printable row shows the on icon, both
            // bound to key 112; with no selected row, the off icon is drawn with key 0.
            if (riga.stampabile)
            {
               Display.ExtGraphicsShowIcon(BUTTON_NS_OFF_ICON, 1, BUTTON_NS_KEY, 8, 0, "");
            }
            else
            {
               Display.ExtGraphicsShowIcon(BUTTON_NS_ON_ICON, 1, BUTTON_NS_KEY, 8, 0, "");
            }
         }
         else
         {
            Display.SetGraphicLocation(x, y);
            Display.ExtGraphicsShowIcon(BUTTON_NS_OFF_ICON, 1, 0, 0, 0, "");
         }
         return true;
      }
   }
}
