/*
 * Dictionary whose values are string property bags, serialized with the inner element tag "c";
 * each new entry starts keyed by the default culture name and holding an empty bag.
 */
using System.Collections.Generic;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Globalization
{
    public class MITEBEX_LocalizedStringsDictionary : MITEBEX_XmlSerializablePropertyBag<MITEBEX_XmlSerializablePropertyBag>
    {
        /// <summary>
        /// Unlike the string bag, whose fresh pair has empty key and value, this pair starts with
        /// the default culture name as its key.
        /// </summary>
        protected override KeyValuePair<string, MITEBEX_XmlSerializablePropertyBag> GetNewKVPInstance()
        {
            return new KeyValuePair<string, MITEBEX_XmlSerializablePropertyBag>(MITEBEX_Utils.DEFAULT_CULTURE_NAME,
                                                                            new MITEBEX_XmlSerializablePropertyBag());

        }

        public override string GetInnerElementTagName()
        {
            return "c";
        }
    }
}
