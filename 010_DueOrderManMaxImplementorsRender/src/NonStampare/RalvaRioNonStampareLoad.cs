/*
 * Load step for the NonStampare button: after the base Execute and the load message, it loads two
 * icon files onto the device and returns true.
 */
using System.Collections;

using Due.Sys;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.NonStampare
{
   public sealed class RalvaRioNonStampareLoad:
      RalvaRioNonStampareBase
   {
      public RalvaRioNonStampareLoad ()
      {}

      public override bool Execute (Due_OrderManDevice device, string msg, Hashtable parameters)
      {
         base.Execute(device, msg, parameters);
         this.RenderLoadMessage (device, msg);
         // Each icon is registered under the base-class name that RalvaRioNonStampareShow later
         // passes to ExtGraphicsShowIcon, so the two must stay in step.
         this.Display.LoadIconFile (device,
                                    "ns_off_nb.om.icon",
                                    true,
                                    BUTTON_NS_OFF_ICON);
         this.Display.LoadIconFile (device,
                                    "ns_on_nb.om.icon",
                                    true,
                                    BUTTON_NS_ON_ICON);
         return true;
      }
   }
}
