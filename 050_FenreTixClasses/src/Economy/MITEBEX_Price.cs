/*
 * Represents an amount as a double value paired with a currency symbol, with arithmetic,
 * comparison and XML persistence. The CurrencySymbol setter turns null or blank input into the
 * shared default symbol, which is how the double conversion and the default and null-copy
 * constructors end up in the default currency. Binary operators refuse mismatched symbols and
 * always return a new instance instead of changing an operand. The ISO symbol is not stored but
 * looked up from the symbol on each read.
 */
using System;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System.ComponentModel;
using System.Xml;

namespace FenreTix.Classes.Economy
{
	[Description("A price value descriptor")]
    [Browsable(true)]
    public class MITEBEX_Price : MITEBEX_XmlSerializableDeserializable, MITEBEX_IPrice
	{

        private const string _valueTagName = "value";
        private const string _currencySymbolTagName = "currencySymbol";

        /// <summary>
        /// Built once when the type initializes, so it carries the default symbol current at that
        /// moment.
        /// </summary>
        public static MITEBEX_Price Free = new MITEBEX_Price ();

        /// <summary>
        /// Assigning this field directly bypasses the setter's blank-to-default rule and can leave
        /// the symbol empty.
        /// </summary>
        public string _currencySymbol = MITEBEX_Utils.DefaultCurrencySymbol;

        [Browsable(true)]
        [Description("The currency that associated to the numeric value represents the currency value")]
        public string CurrencySymbol { 
            get
            {
                return _currencySymbol;
            } 
            set
            {
                if (MITEBEX_Utils.HasReadableContent(value))
                    _currencySymbol = value;
                else
                    _currencySymbol = MITEBEX_Utils.DefaultCurrencySymbol;
            }
        }

        [Description("The ISO currency symbol that associated to the numeric value represents the currency value")]
        [Browsable(true)]
        public string ISOCurrencySymbol { 
            get
            {
                // Scans every specific culture on each read and returns null when no region uses
                // this symbol; if several regions share it, the first enumerated decides.
                return MITEBEX_CurrencyDescriptor.FindCurrencyISOSymbolByCurrencySymbol (CurrencySymbol, null);
            }
        }

        [Browsable(true)]
        [Description("The value that associated to the currency enumator represents the currency value")]
        public Double Value { get; set; }

		public MITEBEX_Price (Double value, string currencySymbol)
		{
            this.Value = value;
            this.CurrencySymbol = currencySymbol;
		}

        /// <summary>
        /// A null source leaves Value at 0 and the symbol at the field initializer's default
        /// instead of throwing.
        /// </summary>
        public MITEBEX_Price(MITEBEX_Price src)
        {
            if (src == null)
                return;
            this.Value = src.Value;
            this.CurrencySymbol = src.CurrencySymbol;
        }

        public MITEBEX_Price()
        {
            this.Value = 0;
            this.CurrencySymbol = MITEBEX_Utils.DefaultCurrencySymbol;
        }

        /// <summary>
        /// Return a string representation of this instance, with the value and the currency symbol
        /// </summary>
        public override string ToString()
        {
            // Shows two decimals in the current culture, so 3.456 with symbol "$" prints "3.46 $";
            // GetHashCode depends on this text.
            return this.Value.ToString("0.00") + " " + this.CurrencySymbol;
        }


        #region base operators
        /// <summary>
        /// A null side yields a copy of the other, and two nulls yield zero in the default
        /// currency. The mismatch check fires only when both symbols have content; the result takes
        /// the left symbol.
        /// </summary>
        public static MITEBEX_Price operator +(MITEBEX_Price l1, MITEBEX_Price l2)
		{
			if (ReferenceEquals (l1, null))
				return new MITEBEX_Price (l2);
			if (ReferenceEquals (l2, null))
				return new MITEBEX_Price (l1);

			if (MITEBEX_Utils.HasReadableContent(l1.CurrencySymbol) && MITEBEX_Utils.HasReadableContent(l2.CurrencySymbol) && l1.CurrencySymbol != l2.CurrencySymbol)
				throw new MITEBEX_InvalidOperationException (3245093344, string.Format ("Cannot sum prices with different currencies: '{0}' + '{1}'", l1, l2));

			return new MITEBEX_Price (l1.Value + l2.Value, l1.CurrencySymbol);
		}

		/// <summary>
		/// A null left side returns zero, not the negated right side; a null right side returns a
		/// copy of the left.
		/// </summary>
		public static MITEBEX_Price operator -(MITEBEX_Price l1, MITEBEX_Price l2)
		{
			if (ReferenceEquals (l1, null))
				return new MITEBEX_Price ();
			if (ReferenceEquals (l2, null))
				return new MITEBEX_Price (l1);

			if (MITEBEX_Utils.HasReadableContent(l1.CurrencySymbol) && MITEBEX_Utils.HasReadableContent(l2.CurrencySymbol) && l1.CurrencySymbol != l2.CurrencySymbol)
				throw new MITEBEX_InvalidOperationException (2146864, string.Format ("Cannot subtract prices with different currencies: '{0}' - '{1}'", l1, l2));

			return new MITEBEX_Price (l1.Value - l2.Value, l1.CurrencySymbol);
		}

		/// <summary>
		/// Unlike + and -, any null operand gives zero, and symbols are compared without the
		/// blank-symbol exemption.
		/// </summary>
		public static MITEBEX_Price operator *(MITEBEX_Price l1, MITEBEX_Price l2)
		{
			if (ReferenceEquals (l1, null) || ReferenceEquals (l2, null))
				return new MITEBEX_Price ();

			if (l1.CurrencySymbol != l2.CurrencySymbol)
				throw new MITEBEX_InvalidOperationException (2514864, string.Format ("Cannot multiply prices with different currencies: '{0}' - '{1}'", l1, l2));

			return new MITEBEX_Price (l1.Value * l2.Value, l1.CurrencySymbol);
		}

		public static MITEBEX_Price operator *(MITEBEX_Price l1, Double val)
		{
			if (ReferenceEquals (l1, null))
				return new MITEBEX_Price ();

			return new MITEBEX_Price (l1.Value * val, l1.CurrencySymbol);
		}

		/// <summary>
		/// Dividing by a zero value follows double rules and gives infinity or NaN rather than an
		/// exception.
		/// </summary>
		public static MITEBEX_Price operator /(MITEBEX_Price l1, MITEBEX_Price l2)
		{
			if (ReferenceEquals (l1, null) || ReferenceEquals (l2, null))
				return new MITEBEX_Price ();

			if (l1.CurrencySymbol != l2.CurrencySymbol)
				throw new MITEBEX_InvalidOperationException (2516734864, string.Format ("Cannot divide prices with different currencies: '{0}' - '{1}'", l1, l2));

			return new MITEBEX_Price (l1.Value / l2.Value, l1.CurrencySymbol);
		}

		public static MITEBEX_Price operator /(MITEBEX_Price l1, double val)
		{
			if (ReferenceEquals (l1, null))
				return new MITEBEX_Price ();

			return new MITEBEX_Price (l1.Value / val, l1.CurrencySymbol);
		}
        #endregion

        #region Equal operators
        /// <summary>
        /// Null on either side makes both &lt; and &gt; return false; mismatched symbols throw
        /// instead of returning false.
        /// </summary>
        public static bool operator <(MITEBEX_Price l1, MITEBEX_Price l2)
		{
            if (ReferenceEquals(l1, null) || ReferenceEquals(l2, null))
				return false;

			if (l1.CurrencySymbol != l2.CurrencySymbol)
				throw new MITEBEX_InvalidOperationException (2484567, string.Format ("Cannot compare prices with different currencies: '{0}' < '{1}'", l1, l2));

			return l1.Value < l2.Value;
		}

		public static bool operator >(MITEBEX_Price l1, MITEBEX_Price l2)
		{
            if (ReferenceEquals(l1, null) || ReferenceEquals(l2, null))
				return false;

			if (l1.CurrencySymbol != l2.CurrencySymbol)
				throw new MITEBEX_InvalidOperationException (13094575, string.Format ("Cannot compare prices with different currencies: '{0}' > '{1}'", l1, l2));

			return l1.Value > l2.Value;
		}

		/// <summary>
		/// Values are compared exactly as doubles, so 0.1 + 0.2 is not equal to 0.3.
		/// </summary>
		public static bool operator ==(MITEBEX_Price l1, MITEBEX_Price l2)
		{
			// If both are null, or both are same instance, return true.
			if (ReferenceEquals(l1, l2))
				return true;

			// If one is null, but not both, return false.
			if (ReferenceEquals(l1, null) || ReferenceEquals(l2, null))
				return false;

			return (l1.Value == l2.Value && l1.CurrencySymbol == l2.CurrencySymbol);
		}

        public override bool Equals(object obj)
        {
            if (obj == null)
                return false;

            MITEBEX_Price p = obj as MITEBEX_Price;
            if (p == null)
                return false;

            return this.Value == p.Value && this.CurrencySymbol == p.CurrencySymbol;
        }

        /// <summary>
        /// Equal prices share value and symbol, hence the same two-decimal text and hash; values
        /// that differ below a cent, such as 1.001 and 1.004, collide but stay unequal.
        /// </summary>
        public override int GetHashCode()
        {
            return this.ToString().GetHashCode();
        } 

		public static bool operator !=(MITEBEX_Price l1, MITEBEX_Price l2)
		{
			return !(l1 == l2);
		}

        /// <summary>
        /// The null test uses the overloaded ==, which handles null without touching members.
        /// </summary>
        public static implicit operator Double(MITEBEX_Price d)
        {
            if (d == null)
                return 0;
            else
                return d.Value;
        }

        /// <summary>
        /// The null symbol passes through the setter and becomes the default, so 5.0 turns into 5
        /// in the default currency.
        /// </summary>
        public static implicit operator MITEBEX_Price(double d)
        {
            return new MITEBEX_Price(d, null);
        }
        #endregion

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);
            this.SerializationProcessor.SerializeIntoXmlNode_Double(parentNode, Value, _valueTagName);
            this.SerializationProcessor.SerializeIntoXmlNode_String(parentNode, CurrencySymbol, _currencySymbolTagName);
        }

        /// <summary>
        /// Missing elements give value 0 and the default symbol, and a blank stored symbol is also
        /// turned into the default by the setter.
        /// </summary>
        public override void FromXmlNode(XmlNode nodo)
        {
            if (nodo == null)
                throw new MITEBEX_ArgumentNullException(826, "nodo", "Unable to deserialize because the given xml node is null");

            this.Value = this.SerializationProcessor.FromParentXmlNode_Double(nodo, _valueTagName, 0);
            this.CurrencySymbol = this.SerializationProcessor.FromParentXmlNode_String(nodo, _currencySymbolTagName, MITEBEX_Utils.DefaultCurrencySymbol);
        }

        public override string XmlNodeTagName
        {
            get
            {
                return "price";
            }
        }
    }
}
