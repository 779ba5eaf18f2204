/*
 * Converts amounts between currencies held in a descriptor list keyed by upper-case code, and
 * persists that list together with the default currency symbols. Exchange and the two-argument
 * GetRate look up both codes through the one-argument GetRate, throw when either code has no
 * entry, and divide the target descriptor's Exchange by the source's. The default symbol
 * properties have no fields of their own: they read and write static members of MITEBEX_Utils, so
 * every manager and every later price share whatever was last loaded or assigned.
 */
using System;
using log4net;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System.Xml;

namespace FenreTix.Classes.Economy
{
	public class MITEBEX_CurrencyManager : MITEBEX_Service
	{
        private MITEBEX_CurrencyDescriptorsList _currencies = new MITEBEX_CurrencyDescriptorsList();
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_CurrencyManager));

        public MITEBEX_CurrencyManager(MITEBEX_IService parent) :
            base(parent)
        {
        }

        /// <summary>
        /// Multiplies by target rate over source rate: with source Exchange 2, target Exchange 4
        /// and value 10 the result is 10 * (4 / 2) = 20. A null code throws from ToUpperInvariant
        /// before any lookup, and codes match regardless of case.
        /// </summary>
        public double Exchange(string fromCurrency, string toCurrency, double value)
        {
            var c = GetRate(fromCurrency.ToUpperInvariant());
            if (c == null)
                throw new MITEBEX_ArgumentException(34878231235, "fromCurrency", "Cannot find source currency " + fromCurrency);
            var f = c.Exchange;

            var t = GetRate(toCurrency.ToUpperInvariant());
            if (t == null)
                throw new MITEBEX_ArgumentException(34878231236, "fromCurrency", "Cannot find destination currency " + toCurrency);
            // Holds the destination descriptor's rate, which is the numerator of the ratio below.
            var fromRate = t.Exchange;

            return value * (fromRate / f);
        }

        /// <summary>
        /// Upper-cases the code so callers may pass any case; callers treat a null result as an
        /// unknown code.
        /// </summary>
        public MITEBEX_CurrencyDescriptor GetRate(string currency)
        {
            return _currencies[currency.ToUpperInvariant()];
        }

        /// <summary>
        /// Returns the factor Exchange would apply to one unit: with currency rate 2 and base rate
        /// 4 it returns 2.
        /// </summary>
        public double GetRate(string currency, string baseCurrency)
        {
            var c = GetRate(currency.ToUpperInvariant());
            if (c == null)
                throw new MITEBEX_ArgumentException(34878231235, "fromCurrency", "Cannot find source currency " + currency);
            var f = c.Exchange;

            var t = GetRate(baseCurrency.ToUpperInvariant());
            if (t == null)
                throw new MITEBEX_ArgumentException(34878231236, "fromCurrency", "Cannot find destination currency " + baseCurrency);

            var fromRate = t.Exchange;

            return fromRate / f;
        }

        public MITEBEX_CurrencyDescriptorsList Currencies
        {
            get
            {
                return _currencies;
            }
        }

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);
            
            SerializationProcessor.SerializeIntoXmlNode_IXmlSerializable(parentNode, _currencies, "currencies");

            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, this.DefaultCurrencySymbol, "defaultCurrencySymbol");
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, this.DefaultCurrencyISOSymbol, "defaultCurrencyLongSymbol");
        }
    
        /// <summary>
        /// Replaces the list outright, falling back to a new empty list when there is no currencies
        /// element, so entries added before loading are dropped. The current static symbols serve
        /// as fallbacks, so missing elements leave them as they were.
        /// </summary>
        public override void FromXmlNode(XmlNode nodo)
        {
            base.FromXmlNode(nodo);

            _currencies = SerializationProcessor.FromParentXmlNode_IXmlDeserializable<MITEBEX_CurrencyDescriptorsList>(nodo, "currencies", new MITEBEX_CurrencyDescriptorsList());
            this.DefaultCurrencySymbol = SerializationProcessor.FromParentXmlNode_String(nodo, "defaultCurrencySymbol", MITEBEX_Utils.DefaultCurrencySymbol);
            this.DefaultCurrencyISOSymbol = SerializationProcessor.FromParentXmlNode_String(nodo, "defaultCurrencyLongSymbol", MITEBEX_Utils.DefaultCurrencyISOSymbol);
        }

        public override string Name
        {
            get
            {
                return "Currency manager";
            }
        }

        public string DefaultCurrencySymbol
        {
            get
            {
                return MITEBEX_Utils.DefaultCurrencySymbol;
            }
            set
            {
                MITEBEX_Utils.DefaultCurrencySymbol = value;
            }
        }

        public string DefaultCurrencyISOSymbol
        {
            get
            {
                return MITEBEX_Utils.DefaultCurrencyISOSymbol;
            }
            set
            {
                MITEBEX_Utils.DefaultCurrencyISOSymbol = value;
            }
        }
	}
}
