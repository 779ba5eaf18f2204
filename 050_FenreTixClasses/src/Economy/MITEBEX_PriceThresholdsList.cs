/*
 * Holds the thresholds of one price list, identified by a code stored as an attribute on the
 * list's own XML node rather than as a child element. The overrides tell the base list to reject
 * duplicate and null items, to skip reflection-based validity checks, and to use "priceThreshold"
 * as each item's tag.
 */
using System.Collections.Generic;
using System.Xml;
using FenreTix.Classes.Xml;
using System.ComponentModel;

namespace FenreTix.Classes.Economy
{
    public class MITEBEX_PriceThresholdsList : MITEBEX_XmlSerializableDeserializableList<MITEBEX_PriceThreshold>
	{
        public const string PRICES_LIST_CODE_TAG_NAME = "pricesListCode";

        /// <summary>
        /// The code of the prices list that owns this price
        /// </summary>
        [Description("The code of the prices list that owns this price")]
        [Browsable(true)]
        public string PricesListCode { get; set; }

        public MITEBEX_PriceThresholdsList()
        {
        }

        public MITEBEX_PriceThresholdsList(MITEBEX_PriceThreshold item) :
            base(item)
        {}

        public MITEBEX_PriceThresholdsList(MITEBEX_PriceThreshold[] array) :
            base(array)
        {}

        public MITEBEX_PriceThresholdsList(List<MITEBEX_PriceThreshold> list) :
            base(list)
        {}

        public MITEBEX_PriceThresholdsList(MITEBEX_XmlWeakTypedSerializableDeserializableList<MITEBEX_PriceThreshold> srcList) :
            base(srcList)
        {}

        /// <summary>
        /// Returns a blank threshold whatever the node holds; the node's content is not read here.
        /// </summary>
        protected override MITEBEX_PriceThreshold GetNewItemInstance(XmlNode n)
        {
            return new MITEBEX_PriceThreshold();
        }

        public override bool AllowDuplicatedItems()
        {
            return false;
        }

        public override bool AllowNullItems()
        {
            return false;
        }

        public override bool CheckItemsValidityByReflectionInspection()
        {
            return false;
        }

        public override string GetInnerElementTagName()
        {
            return "priceThreshold";
        }

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);
            MITEBEX_UtilsXml.SafeAttributeSet(parentNode, PRICES_LIST_CODE_TAG_NAME, this.PricesListCode);
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            base.FromXmlNode(nodo);
            // Runs after the base call has loaded the items; a missing attribute leaves the code
            // as an empty string.
            this.PricesListCode = MITEBEX_UtilsXml.SafeAttributeGet(nodo, PRICES_LIST_CODE_TAG_NAME, string.Empty);
        }
	}
}
