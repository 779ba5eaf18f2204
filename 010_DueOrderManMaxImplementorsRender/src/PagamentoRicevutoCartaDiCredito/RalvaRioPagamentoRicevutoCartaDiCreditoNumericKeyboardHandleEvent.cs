/*
 * Turns the amount typed on the credit-card keypad into a pending received payment. It needs an
 * order and a key-code string longer than one character. The last character is dropped and the
 * rest is parsed as a decimal. On success, the amount is added as a CreditCard payment in the
 * pending currency, using the money conversion factor.
 */
using System.Globalization;
using System.Collections;

using log4net;

using zennoLia;

using Due.Sys;
using Due.OrderMan.Core;
using Due.Utils;
using Due.OrderMan.Core.Payments;
using Due.OrderMan.Max.Implementors.Rendering.StampaDocumento;
using Due.Globalization;

namespace Due.OrderMan.Max.Implementors.Rendering.PagamentoRicevutoCartaDiCredito
{
   public sealed class RalvaRioPagamentoRicevutoCartaDiCreditoNumericKeyboardHandleEvent :
      RalvaRioStampaDocumentoGUIBase
   {
      public RalvaRioPagamentoRicevutoCartaDiCreditoNumericKeyboardHandleEvent ()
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
         // A single character leaves nothing to parse, so it is ignored.
         if ( ( code != null ) && ( code.Length > 1 ) )
         {
            #region Valid Code

            string numeric = code.Substring (0, code.Length - 1);
            CultureInfo culture = Due_LocalizationInfo.DEFAULT_CULTURE;

            decimal n;
            // Only a decimal point is allowed, with no sign or group separators, using the default
            // culture's number format. Text that fails to parse adds nothing, and Execute still
            // returns true.
            if ( decimal.TryParse (numeric, NumberStyles.AllowDecimalPoint, culture.NumberFormat, out n) )
            {
               RalvaRioReceivedMoneyCurrency currency =
                  RalvaRioStampaDocumentoUtils.GetPendingReceivedMoneyCurrency (device).Value;
               RalvaRioStampaDocumentoUtils.AddPendingReceivedMoney (device,
                                                                            n,
                                                                            currency,
                                                                            MoneyManager.MoneyConversionFactor,
                                                                            RalvaRioReceivedPaymentType.CreditCard,
                                                                            null);
            }

            #endregion
         }
         return true;
      }
   }
}
