/*
 * Extends a price with a threshold plus seven further amounts describing the original price, VAT,
 * discount and net price; these are only stored and persisted, and nothing here computes one from
 * another. Writing puts the base value and symbol first, then each extra amount as its own
 * element, and reading mirrors that order with 0 for any missing element. Equality adds Threshold
 * to the base value and symbol but ignores the other amounts.
 */
using System;
using System.ComponentModel;
using FenreTix.Classes.Xml;
using System.Xml;

namespace FenreTix.Classes.Economy
{
    /// <summary>
    /// Models a price with a given threshold, and a classification of prices and scaling level calculation
    /// </summary>
    public class MITEBEX_PriceThreshold : MITEBEX_Price
    {
        private const string _thresholdTagName = "threshold";
        private const string _originalNetPriceTagName = "originalNetPrice";
        private const string _originalPriceTagName = "originalPrice";
        private const string _originalVatTagName = "originalVat";
        private const string _originalVatPercentageTagName = "originalVatPercentage";
        private const string _priceDiscountTagName = "priceDiscount";
        private const string _priceDiscountPercentageTagName = "priceDiscountPercentage";
        private const string _netPriceTagName = "netPrice";

        [Description("The threshold that associated to the currency enumator represents the currency threshold")]
        [Browsable(true)]
        public Double Threshold { get; set; }

        [Browsable(true)]
        public Double NetPrice { get; set; }

        [Browsable(true)]
        public Double OriginalPrice { get; set; }

        [Browsable(true)]
        public Double OriginalNetPrice { get; set; }

        [Browsable(true)]
        public Double OriginalVAT { get; set; }

        [Browsable(true)]
        public Double OriginalVATPercentage { get; set; }

        [Browsable(true)]
        public Double PriceDiscount { get; set; }

        [Browsable(true)]
        public Double PriceDiscountPercentage { get; set; }

        /// <summary>
        /// Chains implicitly to the base default constructor, so Value is 0, the symbol is the
        /// default and every added amount is 0.
        /// </summary>
        public MITEBEX_PriceThreshold()
        {
        }

        /// <summary>
        /// The currency goes through the base setter, so null or blank becomes the default symbol;
        /// the extra amounts stay 0.
        /// </summary>
        public MITEBEX_PriceThreshold(Double value, string currency, Double threshold) :
            base (value, currency)
        {
            this.Threshold = threshold;
        }

        /// <summary>
        /// Return a string representation of this instance, with the value and the currency symbol
        /// </summary>
        public override string ToString()
        {
            // For value 10, symbol "$" and threshold 5 this gives "10.00 $ (T=5)"; the threshold
            // is printed without the two-decimal rounding.
            return base.ToString() + " (T=" + Threshold + ")";
        }

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);
            this.SerializationProcessor.SerializeIntoXmlNode_Double(parentNode, Threshold, _thresholdTagName);
            this.SerializationProcessor.SerializeIntoXmlNode_Double(parentNode, OriginalNetPrice, _originalNetPriceTagName);
            this.SerializationProcessor.SerializeIntoXmlNode_Double(parentNode, OriginalPrice, _originalPriceTagName);
            this.SerializationProcessor.SerializeIntoXmlNode_Double(parentNode, OriginalVAT, _originalVatTagName);
            this.SerializationProcessor.SerializeIntoXmlNode_Double(parentNode, OriginalVATPercentage, _originalVatPercentageTagName);
            this.SerializationProcessor.SerializeIntoXmlNode_Double(parentNode, PriceDiscount, _priceDiscountTagName);
            this.SerializationProcessor.SerializeIntoXmlNode_Double(parentNode, PriceDiscountPercentage, _priceDiscountPercentageTagName);
            this.SerializationProcessor.SerializeIntoXmlNode_Double(parentNode, NetPrice, _netPriceTagName);
        }

        /// <summary>
        /// The base call throws on a null node before any extra amount is read.
        /// </summary>
        public override void FromXmlNode(XmlNode nodo)
        {
            base.FromXmlNode(nodo);
            Threshold = this.SerializationProcessor.FromParentXmlNode_Double(nodo, _thresholdTagName, 0);
            OriginalNetPrice = this.SerializationProcessor.FromParentXmlNode_Double(nodo, _originalNetPriceTagName, 0);
            OriginalPrice = this.SerializationProcessor.FromParentXmlNode_Double(nodo, _originalPriceTagName, 0);
            OriginalVAT = this.SerializationProcessor.FromParentXmlNode_Double(nodo, _originalVatTagName, 0);
            OriginalVATPercentage = this.SerializationProcessor.FromParentXmlNode_Double(nodo, _originalVatPercentageTagName, 0);
            PriceDiscount = this.SerializationProcessor.FromParentXmlNode_Double(nodo, _priceDiscountTagName, 0);
            PriceDiscountPercentage = this.SerializationProcessor.FromParentXmlNode_Double(nodo, _priceDiscountPercentageTagName, 0);
            NetPrice = this.SerializationProcessor.FromParentXmlNode_Double(nodo, _netPriceTagName, 0);
        }

        public override string XmlNodeTagName
        {
            get
            {
                return "priceThreshold";
            }
        }

        /// <summary>
        /// Operators bind by static type, so two thresholds held in MITEBEX_Price variables are
        /// compared by the base operator, which ignores Threshold.
        /// </summary>
        public static bool operator ==(MITEBEX_PriceThreshold l1, MITEBEX_PriceThreshold l2)
        {
            // If both are null, or both are same instance, return true.
            if (ReferenceEquals(l1, l2))
                return true;

            // If one is null, but not both, return false.
            if (ReferenceEquals(l1, null) || ReferenceEquals(l2, null))
                return false;

            return (l1.Value == l2.Value && l1.CurrencySymbol == l2.CurrencySymbol
                && l1.Threshold == l2.Threshold);
        }

        /// <summary>
        /// Accepts only MITEBEX_PriceThreshold instances; a plain price with the same value and
        /// symbol counts as unequal from this side.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj == null)
                return false;

            MITEBEX_PriceThreshold p = obj as MITEBEX_PriceThreshold;
            if (p == null)
                return false;

            return (this.Value == p.Value && this.CurrencySymbol == p.CurrencySymbol
                && this.Threshold == p.Threshold);
        }

        /// <summary>
        /// Hashes only value and symbol; objects equal here agree on both, so they still hash
        /// alike, while those differing only by threshold collide.
        /// </summary>
        public override int GetHashCode()
        {
            return base.ToString().GetHashCode();
        }


        public static bool operator !=(MITEBEX_PriceThreshold l1, MITEBEX_PriceThreshold l2)
        {
            return !(l1 == l2);
        }

    }
}
