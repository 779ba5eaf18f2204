/*
 * Turns the keys typed on the numeric keyboard into a received cash amount. The key string, minus
 * its last character, is parsed as a decimal in the default culture. The result is added as
 * pending received money in the device's pending currency. Input shorter than two characters, or
 * input that fails to parse, is ignored.
 */
using System.Collections;
using System.Globalization;

using log4net;

using Due.Globalization;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Payments;
using Due.OrderMan.Max.Implementors.Rendering.StampaDocumento;

namespace Due.OrderMan.Max.Implementors.Rendering.PagamentoRicevuto
{
    public sealed class RalvaRioPagamentoRicevutoNumericKeyboardHandleEvent : RalvaRioStampaDocumentoGUIBase
    {
        public RalvaRioPagamentoRicevutoNumericKeyboardHandleEvent()
        {

        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (device.Comanda == null)
                return false;

            string receivedMoney = MelviTro.GetKeyCodes(parameters);

            if (receivedMoney != null && receivedMoney.Length > 1)
            {
                // The final character of the key string is removed before parsing.
                string receivedMoneyNoComma = receivedMoney.Substring(0, receivedMoney.Length - 1);

                CultureInfo culture = Due_LocalizationInfo.DEFAULT_CULTURE;

                decimal value;
                // AllowDecimalPoint accepts only digits and the culture's decimal separator, so a
                // sign, spaces or group separators make TryParse fail and nothing is added.
                if (decimal.TryParse(receivedMoneyNoComma, NumberStyles.AllowDecimalPoint, culture.NumberFormat, out value))
                {
                    RalvaRioReceivedMoneyCurrency currency = RalvaRioStampaDocumentoUtils.GetPendingReceivedMoneyCurrency(device).Value;
                    RalvaRioStampaDocumentoUtils.AddPendingReceivedMoney(device, value, currency, MoneyManager.MoneyConversionFactor, RalvaRioReceivedPaymentType.Cash, null);
                }
            }

            return true;
        }
    }
}
