/*
 * Load step for the fidelity-card keyboard: it runs the base Execute, renders the load message and
 * returns true. The show step draws the keyboard through the AlphaNumericKeyboard loader macro.
 */
using System.Collections;

using log4net;

using Due.Sys;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.StampaDocumento;

namespace Due.OrderMan.Max.Implementors.Rendering.PagamentoRicevutoFidelityCard
{
   public sealed class  RalvaRioPagamentoRicevutoFidelityCardKeyboardLoad:
      RalvaRioStampaDocumentoGUIBase
   {
      private static readonly ILog _log =
         LogManager.GetLogger (
            typeof (RalvaRioPagamentoRicevutoFidelityCardKeyboardLoad)
            );

      public RalvaRioPagamentoRicevutoFidelityCardKeyboardLoad ()
      {}
      public override bool Execute (Due_OrderManDevice device, string msg, Hashtable parameters)
      {
         base.Execute(device, msg, parameters);
         this.RenderLoadMessage (device, msg);
         return true;
      }
   }
}
