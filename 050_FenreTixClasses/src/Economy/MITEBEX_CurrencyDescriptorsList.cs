/*
 * Currency descriptors kept as an XML list whose items are "currency" elements, with duplicates,
 * null items and reflection-based validity checks switched off. The constructors only forward an
 * item, array, list or other list to the base.
 */
using System.Xml;
using System.Collections.Generic;

using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Economy
{
    public class MITEBEX_CurrencyDescriptorsList : MITEBEX_XmlSerializableDeserializableList<MITEBEX_CurrencyDescriptor>
    {
        #region Instance constructor
        public MITEBEX_CurrencyDescriptorsList()
        {

        }

        public MITEBEX_CurrencyDescriptorsList(MITEBEX_CurrencyDescriptor item) : base(item)
        {

        }

        public MITEBEX_CurrencyDescriptorsList(MITEBEX_CurrencyDescriptor[] array) : base(array)
        {

        }

        public MITEBEX_CurrencyDescriptorsList(List<MITEBEX_CurrencyDescriptor> list) : base(list)
        {

        }

        public MITEBEX_CurrencyDescriptorsList(
            MITEBEX_XmlWeakTypedSerializableDeserializableList<MITEBEX_CurrencyDescriptor> srcList)
            : base(srcList)
        {

        }
        #endregion

        /// <summary>
        /// Linear scan that returns the first descriptor whose ISOSymbol matches by ordinal,
        /// case-sensitive string equality, or null if none does; "EUR" does not find "eur". Only
        /// ISOSymbol is compared.
        /// </summary>
        public MITEBEX_CurrencyDescriptor this[string longCurrencySymbol]
        {
            get
            {
                foreach (MITEBEX_CurrencyDescriptor c in this)
                {
                    if (c.ISOSymbol == longCurrencySymbol)
                    {
                        return c;
                    }
                }

                return null;
            }
        }

        /// <summary>
        /// The node is not inspected, and every element yields a fresh descriptor instance.
        /// </summary>
        protected override MITEBEX_CurrencyDescriptor GetNewItemInstance(XmlNode n)
        {
            return new MITEBEX_CurrencyDescriptor();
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
            return "currency";
        }
    }
}
