using System;
using System.Globalization;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System.Xml;

namespace FenreTix.Classes.Economy
{
	/// <summary>
    /// A class that models a currency, providing exchange capabilities.
    /// </summary>
	public sealed class MITEBEX_CurrencyDescriptor : MITEBEX_XmlSerializableDeserializable, MITEBEX_IHasDescription<string>
	{
		double _exchange; // the currency rate
		string _symbol; // the currency symbol
		string _isoSymbol; // the currency iso symbol

        public string Symbol
        {
            get
            {
                return this._symbol;
            }
            set
            {
				if (MITEBEX_Utils.HasReadableContent (value) == false)
					throw new MITEBEX_ArgumentException (123346769780568, "Cannot set an empty or null currency symbol");
                this._symbol = value;
            }
        }
        public string ISOSymbol
        {
            get
            {
                return this._isoSymbol;
            }
            set
            {
				if (MITEBEX_Utils.HasReadableContent (value) == false)
					throw new MITEBEX_ArgumentException (834523548560, "Cannot set an empty or null currency long symbol");
                this._isoSymbol = value;
            }
        }
		public double Exchange { 
			get
			{
				return _exchange;
			}
			set
			{
				if (value <= 0)
					throw new MITEBEX_ArgumentException (7823534623476, "Cannot set an exchange <=0 (" + value + ")");
				_exchange = value;
			}
		}
		public string Description { get; set; }

        public override void SerializeIntoXmlNode(XmlNode parentNode)
		{
            base.SerializeIntoXmlNode(parentNode);
			SerializationProcessor.SerializeIntoXmlNode_Double (parentNode, Exchange, "exchange");
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, ISOSymbol, "longSymbol");
			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, Symbol, "symbol");
			SerializationProcessor.SerializeIntoXmlNode_String(parentNode, Description, "description");
		}
		public override void FromXmlNode(XmlNode nodo)
		{
			if (nodo == null)
				throw new MITEBEX_ArgumentNullException(826, "nodo", "Unable to deserialize because the given xml node is null");

			Exchange = SerializationProcessor.FromParentXmlNode_Double(nodo, "exchange", 0);
            ISOSymbol = SerializationProcessor.FromParentXmlNode_String(nodo, "longSymbol", ISOSymbol);
			Symbol = SerializationProcessor.FromParentXmlNode_String(nodo, "symbol", Symbol);
			Description = SerializationProcessor.FromParentXmlNode_String(nodo, "description", Symbol);
		}
		public override string XmlNodeTagName
		{
			get { return "currency"; }
		}

        /// <summary>
        /// Gets the currency symbol from currency description and iso name, respectively from RegionInfo.CurrencyEnglishName and ISOCurrencySymbol.
        /// If the two currency value is not null, they should be the same!
        /// </summary>
        /// <param name="currencyName">Currency name, it could be Region.CurrentyEnglishName or ISOCurrencySymbol</param>
        /// <param name="currencyDescription">Currency description, it should be CurrencyRegion.ISOSymbolCurrencySymbol</param>
        /// <returns>If a valid match has founded, the currency symbol in the specified sub culture, else the "defaultIfNullOrNotFound"</returns>
        public static String FindCurrencySymbolByCurrencyDescription(string currencyName, string currencyDescription, string defaultIfNullOrNotFound)
        {
            RegionInfo reg = FindRegionInfoByCurrencyDescription(currencyName, currencyDescription, null);
            if (reg == null)
                return defaultIfNullOrNotFound;
            
            return reg.CurrencySymbol;
        }

        /// <summary>
        /// Gets the currency iso symbol from currency description and iso name, respectively from RegionInfo.CurrencyEnglishName and ISOCurrencySymbol.
        /// If the two currency value is not null, they should be the same!
        /// </summary>
        /// <param name="currencyName">Currency name, it could be Region.CurrentyEnglishName or ISOCurrencySymbol</param>
        /// <param name="currencyDescription">Currency description, it should be CurrencyRegion.ISOSymbolCurrencySymbol</param>
        /// <returns>If a valid match has founded, the currency iso symbol in the specified sub culture, else the "defaultIfNullOrNotFound"</returns>
        public static String FindCurrencyISOSymbolByCurrencyDescription(string currencyName, string currencyDescription, string defaultIfNullOrNotFound)
        {
            RegionInfo reg = FindRegionInfoByCurrencyDescription(currencyName, currencyDescription, null);
            if (reg == null)
                return defaultIfNullOrNotFound;

            return reg.ISOCurrencySymbol;
        }

        /// <summary>
        /// Gets the region info from currency description and iso name, respectively from RegionInfo.CurrencyEnglishName and ISOCurrencySymbol.
        /// If the two currency value is not null, they should be the same!
        /// </summary>
        /// <param name="currencyName">Currency name, it could be Region.CurrentyEnglishName or ISOCurrencySymbol</param>
        /// <param name="currencyDescription">Currency description, it should be CurrencyRegion.ISOSymbolCurrencySymbol</param>
        /// <returns>If a valid match has founded, the region info, else the "defaultIfNullOrNotFound"</returns>
        public static RegionInfo FindRegionInfoByCurrencyDescription(string currencyName, string currencyDescription, RegionInfo defaultIfNullOrNotFound)
        {
            foreach (CultureInfo cultureInfo in System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.SpecificCultures))
            {
                if (cultureInfo.NumberFormat == null || cultureInfo.NumberFormat.CurrencySymbol == null)
                    continue; // next one, there is some mess here: not all cultures have currency information!

                var region = new RegionInfo(cultureInfo.Name);

                var cm = region.ISOCurrencySymbol.ToLower().Replace(".", "");
                var cdm = MITEBEX_Utils.SafeCastToString(currencyDescription).ToLower().Replace(".", "");
                var cnm = MITEBEX_Utils.SafeCastToString(currencyName).ToLower().Replace(".", "");

                if (cm == cdm || cm == cnm)
                    return region;
            }

            return defaultIfNullOrNotFound;
        }

        /// <summary>
        /// Gets the currency iso symbol from currency symbol.
        /// </summary>
        /// <param name="currencySymbol">Currency symbol to find</param>
        /// <returns>If a valid match has founded, the currency iso symbol in the specified sub culture, else the "defaultIfNullOrNotFound"</returns>
        public static String FindCurrencyISOSymbolByCurrencySymbol(string currencySymbol, string defaultIfNullOrNotFound)
        {
            var ri = FindRegionInfoByCurrencySymbol(currencySymbol, null);
            if (ri != null)
                return ri.ISOCurrencySymbol;

            return defaultIfNullOrNotFound;
        }

        /// <summary>
        /// Gets the region info from currency symbol.
        /// </summary>
        /// <param name="currencySymbol">Currency symbol to find</param>
        /// <returns>If a valid match has founded, the region info, else the "defaultIfNullOrNotFound"</returns>
        public static RegionInfo FindRegionInfoByCurrencySymbol(string currencySymbol, RegionInfo defaultIfNullOrNotFound)
        {
            foreach (CultureInfo cultureInfo in System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.SpecificCultures))
            {
                if (cultureInfo.NumberFormat == null || cultureInfo.NumberFormat.CurrencySymbol == null)
                     continue; // next one, there is some mess here: not all cultures have currency information!

                RegionInfo region = new RegionInfo(cultureInfo.Name);

                if (region.CurrencySymbol == currencySymbol)
                    return region;
            }

            return defaultIfNullOrNotFound;
        }
	}
}
