/*
 * Load step for the credit-card keypad: it runs the base Execute, renders the load message and
 * returns true. The show step draws the keypad later, through the NumericDecimalKeyboard loader
 * macro.
 */
using System.Collections;

using log4net;

using Due.Sys;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.StampaDocumento;

namespace Due.OrderMan.Max.Implementors.Rendering.PagamentoRicevutoCartaDiCredito
{
   public sealed class  RalvaRioPagamentoRicevutoCartaDiCreditoNumericKeyboardLoad:
      RalvaRioStampaDocumentoGUIBase
   {
      private static readonly ILog _log =
         LogManager.GetLogger (
            typeof (RalvaRioPagamentoRicevutoCartaDiCreditoNumericKeyboardLoad)
            );

      public RalvaRioPagamentoRicevutoCartaDiCreditoNumericKeyboardLoad ()
      {}
      public override bool Execute (Due_OrderManDevice device, string msg, Hashtable parameters)
      {
         base.Execute(device, msg, parameters);
         this.RenderLoadMessage (device, msg);
         return true;
      }
   }
}
