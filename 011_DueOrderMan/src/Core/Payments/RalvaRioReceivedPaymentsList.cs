/*
 * Collects received payments and totals them in each currency by adding up every payment's
 * converted value, so an empty list totals zero. A secondary-currency payment with a zero factor
 * makes TotalMainCurrency throw. ToCsv writes each payment in its own pipe-separated form and
 * joins the results with semicolons.
 */
using System.Collections.Generic;

using System.Linq;

namespace Due.OrderMan.Core.Payments
{
    public sealed class RalvaRioReceivedPaymentsList : List<RalvaRioReceivedPayment>, Sys.Due_IConvertibleToCsv
    {
        public decimal TotalMainCurrency
        {
            get 
            {
                decimal total = 0;
                // Example: 100 in the main currency plus 50 in the secondary currency at factor 2
                // totals 125 in the main currency.
                foreach(RalvaRioReceivedPayment ricevutaMassimaPagamento in this)
                {
                    total += ricevutaMassimaPagamento.ValueInMainCurrency;
                }
                return total;
            }
        }

        public decimal TotalSecondaryCurrency
        {
            get
            {
                decimal total = 0;
                foreach (RalvaRioReceivedPayment ricevutaMassimaPagamento in this)
                {
                    total += ricevutaMassimaPagamento.ValueInSecondaryCurrency;
                }
                return total;
            }
        }

        public string ToCsv()
        {
            List<string> tmpList = new List<string>();
            foreach (RalvaRioReceivedPayment ricevutaMassimaPagamento in this)
            {
                tmpList.Add(ricevutaMassimaPagamento.ToCsv());
            }
            return Utils.Due_StringUtils.ToCsv(tmpList.ToArray(), ";", false).ToString();
        }
    }
}
