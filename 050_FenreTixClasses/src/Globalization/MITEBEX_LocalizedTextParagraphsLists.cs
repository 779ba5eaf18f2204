/*
 * Holds paragraph lists under string keys, kept sorted by key in the base bag, and can load them
 * from an XML node whose child nodes each become one entry. With fallback requested, indexer
 * lookups of a missing key return the first stored list instead of throwing.
 */
using System.Text;
using System.Xml;
using System.Collections.Generic;
using FenreTix.Classes.Text;
using FenreTix.Classes.Xml;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Globalization
{
    public class MITEBEX_LocalizedTextParagraphsLists : MITEBEX_XmlSerializablePropertyBag<MITEBEX_TextParagraphList>             
    {
        public MITEBEX_LocalizedTextParagraphsLists()
        {

        }

        public MITEBEX_LocalizedTextParagraphsLists(bool sM, MITEBEX_TextParagraphList dV)
            : base(sM, dV)
        {

        }

        public MITEBEX_LocalizedTextParagraphsLists(string key, MITEBEX_TextParagraphList value) : base(key, value)
        {
           
        }

        /// <summary>
        /// A null node leaves the bag empty instead of reaching FromXmlNode, which throws on null.
        /// </summary>
        public MITEBEX_LocalizedTextParagraphsLists(XmlNode node)
        {
            if(node != null)
            {
                FromXmlNode(node);            
            }
        }

        public MITEBEX_LocalizedTextParagraphsLists(XmlNode node, bool fallbackToFirstCulture)
        {
            if (node != null)
            {
                FromXmlNode(node);
            }

            if (fallbackToFirstCulture)
            {
                SafeMode = true;
                // Values[0] is the list with the lowest key, e.g. keys "de" and "en" give the "de"
                // list; an empty bag leaves the default null.
                DefaultValue = ((this._internalList != null) && (this._internalList.Count > 0)) ? this._internalList.Values[0] : null;
            }
        }
        
        public override string ToString()
        {
            if (this.Count == 0)
            {
                return "Localized string list is empty";
            }

            StringBuilder sb = new StringBuilder();
            foreach (KeyValuePair<string, MITEBEX_TextParagraphList> kvp in this._internalList)
            {
                sb.Append(kvp.Key);
                sb.Append(": ");
                sb.AppendLine(MITEBEX_Utils.SafeCastToString(kvp.Value));
            }

            return sb.ToString();
         }

        protected override KeyValuePair<string, MITEBEX_TextParagraphList> GetNewKVPInstance()
        {
            // FromXmlNode passes this pair as the starting instance for each child node it reads.
            return new KeyValuePair<string, MITEBEX_TextParagraphList>(string.Empty, new MITEBEX_TextParagraphList());
        }
    }
}
