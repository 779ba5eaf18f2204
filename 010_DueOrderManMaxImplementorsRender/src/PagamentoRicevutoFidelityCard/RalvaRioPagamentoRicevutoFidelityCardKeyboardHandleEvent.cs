/*
 * Pays with a fidelity card whose code was typed on the keyboard. The last key-code character is
 * dropped and, if the rest has content, the card is looked up. An existing card with positive
 * remaining credit adds that whole credit as a pending Fidelity payment in the pending currency,
 * tagged with the card code. Any Due_OrderManException raised on this path is logged and shown in
 * a message box, the device moves to the fidelity error state, and Execute returns false; other
 * exceptions propagate.
 */
using System.Collections;

using log4net;

using zennoLia;

using Due.Sys;
using Due.OrderMan.Core;
using Due.Utils;
using Due.OrderMan.Core.Payments;
using Due.OrderMan.Max.Implementors.Rendering.StampaDocumento;

namespace Due.OrderMan.Max.Implementors.Rendering.PagamentoRicevutoFidelityCard
{
   public sealed class RalvaRioPagamentoRicevutoFidelityCardKeyboardHandleEvent:
      RalvaRioStampaDocumentoGUIBase
   {
      private static ILog _log =
         LogManager.GetLogger (
            typeof (RalvaRioPagamentoRicevutoFidelityCardKeyboardHandleEvent)
            );

      public RalvaRioPagamentoRicevutoFidelityCardKeyboardHandleEvent ()
      {
      }

      public override bool Execute (Due_OrderManDevice device, string msg, Hashtable parameters)
      {
         base.Execute(device, msg, parameters);
         if ( device.Comanda == null )
         {
            return false;
         }

         string code = MelviTro.GetKeyCodes (parameters);
         // A single character leaves no card code, so nothing is done and Execute returns true.
         if ( code != null && code.Length > 1 )
         {
            #region Valid Code

            string cardCode = code.Substring (0, code.Length - 1);
            if ( Due_StringUtils.HasContent (cardCode) )
            {
               try
               {
                  #region Get real money from card

                  if ( FidelityManager.Exists (cardCode) )
                  {
                     // The full remaining credit is added, not a typed amount: a card with 30.00
                     // left adds 30.00. Zero or negative credit is refused as InsufficientCredit.
                     decimal maxValue = FidelityManager.GetRemainingCredit (cardCode);
                     if ( maxValue <= 0 )
                     {
                        throw new Due_OrderManException (this.GetLocalizedString ("InsufficientCredit"));
                     }
                     RalvaRioReceivedMoneyCurrency currency =
                        RalvaRioStampaDocumentoUtils.GetPendingReceivedMoneyCurrency (device).Value;
                     RalvaRioStampaDocumentoUtils.AddPendingReceivedMoney (device,
                                                                                  maxValue,
                                                                                  currency,
                                                                                  MoneyManager.MoneyConversionFactor,
                                                                                  RalvaRioReceivedPaymentType.Fidelity,
                                                                                  cardCode);
                  }
                  else
                  {
                     throw new Due_OrderManException (this.GetLocalizedString ("UnexistentCard"));
                  }


                  #endregion
               }
               catch ( Due_OrderManException e )
               {
                  _log.Warn ("Cannot get money from fidelity",
                             e
                             );
                  this.Display.MessageBox (this.GetLocalizedString ("ErrorTitle"),
                                           e.Message);
                  // Both the resumable state and the current state are set to the fidelity error
                  // state before returning false.
                  device.LastResumableState = "HANDLE_ERROR_ON_FIDELITY_CARD_GUI";
                  device.State = "HANDLE_ERROR_ON_FIDELITY_CARD_GUI";
                  return false;
               }
            }
            #endregion
         }
         return true;
      }
   }
}
