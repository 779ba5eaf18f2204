/*
 * Represents one received payment. Its Value is expressed in either the main or the secondary
 * currency, and CurrencyConversionFactor is the number of secondary units per main unit. The two
 * converted values are worked out again on every read, so changing Currency or the factor changes
 * both. ToCsv writes the value, currency, both converted values, factor, code and type, separated
 * by pipes. All decimals are formatted with the invariant culture.
 */
using System;


namespace Due.OrderMan.Core.Payments
{
    public class RalvaRioReceivedPayment : Sys.Due_IHasValue<decimal>, Sys.Due_IHasCode, Sys.Due_IHasCode<string>, Sys.Due_IConvertibleToCsv
    {
        public decimal Value { get; set; }

        public decimal ValueInMainCurrency
        {
            get 
            {
                if (this.Currency == RalvaRioReceivedMoneyCurrency.MainCurrency)
                {
                    return this.Value;
                }
                else
                {
                    // Any Currency other than MainCurrency is divided here. For example, Value 200
                    // with factor 2 gives 100. A zero factor throws DivideByZeroException.
                    return this.Value / this.CurrencyConversionFactor;
                }
            }
        }

        public decimal ValueInSecondaryCurrency
        {
            get
            {
                if (this.Currency == RalvaRioReceivedMoneyCurrency.SecondaryCurrency)
                {
                    return this.Value;
                }
                else
                {
                    // Any Currency other than SecondaryCurrency is multiplied here. For example,
                    // Value 100 with factor 2 gives 200.
                    return this.Value * this.CurrencyConversionFactor;
                }
            }
        }

        public RalvaRioReceivedMoneyCurrency Currency { get; set; }
        public decimal CurrencyConversionFactor { get; set; }

        public RalvaRioReceivedPaymentType Type { get; set; }
        public string Code { get; set; }

        public string ToCsv()
        {
            return Utils.Due_StringUtils.ToCsv(new object[] { this.Value.ToString(System.Globalization.CultureInfo.InvariantCulture),
                                                this.Currency,
                                                this.ValueInMainCurrency.ToString(System.Globalization.CultureInfo.InvariantCulture),
                                                this.ValueInSecondaryCurrency.ToString(System.Globalization.CultureInfo.InvariantCulture),
                                                this.CurrencyConversionFactor.ToString(System.Globalization.CultureInfo.InvariantCulture),
                                                this.Code,
                                                this.Type }, "|", false).ToString();
        }
    }
}
