/*
 * Groups threshold lists by price list, each under a "thresholds" element, and rejects null or
 * duplicate lists. Loading also accepts a flat node whose "priceThreshold" children are not
 * wrapped in any thresholds element: they become one list tagged with the code given to the
 * constructor.
 */
using System.Collections.Generic;
using System.Xml;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Economy
{
	/// <summary>
	/// List of price thresholds, grouped by pricelist code (MITEBEX_PricesRangesList.DefaultPricesListCode)
	/// </summary>
	public sealed class MITEBEX_PricesRangesList : MITEBEX_XmlSerializableDeserializableList<MITEBEX_PriceThresholdsList>
	{
		/// <summary>
		/// Set only by the constructors and never serialized, so it must be supplied each time an
		/// instance is built for loading.
		/// </summary>
		public string DefaultPricesListCode { get; private set; }
		
		public MITEBEX_PricesRangesList (string defaultPricesListCode)
        {
			DefaultPricesListCode = defaultPricesListCode;
        }

        public MITEBEX_PricesRangesList(string defaultPricesListCode, MITEBEX_PriceThresholdsList item) :
            base(item)
        {
			DefaultPricesListCode = defaultPricesListCode;
        }

        public MITEBEX_PricesRangesList(string defaultPricesListCode, MITEBEX_PriceThresholdsList[] array) :
            base(array)
        {
			DefaultPricesListCode = defaultPricesListCode;
        }

        public MITEBEX_PricesRangesList(string defaultPricesListCode, List<MITEBEX_PriceThresholdsList> list) :
            base(list)
        {
			DefaultPricesListCode = defaultPricesListCode;
        }

        public MITEBEX_PricesRangesList(string defaultPricesListCode, MITEBEX_XmlWeakTypedSerializableDeserializableList<MITEBEX_PriceThresholdsList> srcList) :
            base(srcList)
        {
			DefaultPricesListCode = defaultPricesListCode;
        }

        protected override MITEBEX_PriceThresholdsList GetNewItemInstance(XmlNode n)
        {
            return new MITEBEX_PriceThresholdsList();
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
            return "thresholds";
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            base.FromXmlNode(nodo);

            // The fallback runs only when the normal load produced no lists, so a node carrying
            // both layouts keeps just the grouped ones. The indexer tests for a direct child
            // element with that name.
            if (this.Count == 0 && nodo["priceThreshold"] != null) {
                MITEBEX_PriceThresholdsList currList = new MITEBEX_PriceThresholdsList();
                currList.PricesListCode = DefaultPricesListCode;
                currList.LoadChildNodes(nodo, "priceThreshold");
                Add(currList);
            }
        }
	}
}
