/*
 * Shows the fidelity-card prompt in the same way as the credit-card show step, but with the
 * AlphaNumericKeyboard loader. If rendering is disabled it returns false. Otherwise it opens a
 * titled message window, runs that loader as a macro, enables touch, flushes the keyboard,
 * requests a string with getstring and returns true.
 */
using System.Collections;

using log4net;

using zennoLia;

using Due.Sys;
using Due.Utils;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.StampaDocumento;

namespace Due.OrderMan.Max.Implementors.Rendering.PagamentoRicevutoFidelityCard
{
   public sealed class RalvaRioPagamentoRicevutoFidelityCardKeyboardShow:
      RalvaRioStampaDocumentoGUIBase
   {
      private static readonly ILog _log =
         LogManager.GetLogger(
            typeof(RalvaRioPagamentoRicevutoFidelityCardKeyboardShow)
            );

      public RalvaRioPagamentoRicevutoFidelityCardKeyboardShow ()
      {
      }
      public override bool Execute (Due_OrderManDevice device, string msg, Hashtable parameters)
      {
         base.Execute(device, msg, parameters);
         if ( !device.RenderingEnabled )
         {
            return false;
         }

         this.Display.MessageWindow (this.GetLocalizedString("Title"));

         Due_IOrderManCommand macro =
            OrderManManagerMax.Components["AlphaNumericKeyboard"].Loader;
 
         this.Channel.RunMacro (device, macro);
         this.Display.TouchEnable();
         this.Display.flushkeyboard ();
         this.Display.getstring(2, 2, 22);
         return true;
      }
   }
}
