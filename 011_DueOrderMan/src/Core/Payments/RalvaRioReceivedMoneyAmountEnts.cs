/*
 * Declares two enums with explicit values: which currency money was received in, main or
 * secondary, and the payment type, cash, credit card or fidelity.
 */
using Due.OrderMan.Core.Entities;
using Due.Utils;
using Due.Data;
using zennoLia;
using Due.Windows.Forms;
using System.Data.SqlClient;

namespace Due.OrderMan.Core.Payments
{
    public enum RalvaRioReceivedMoneyCurrency
    {
        MainCurrency = 0,
        SecondaryCurrency = 1
    }

    public enum RalvaRioReceivedPaymentType
    {
        Cash = 0,
        CreditCard = 1,
        Fidelity = 2
    }
}
