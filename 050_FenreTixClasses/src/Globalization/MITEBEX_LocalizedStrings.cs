/*
 * Property bag of localized texts keyed by culture name and read from or written to XML through
 * its base class. Text that does not look like XML is stored under the default culture name, and
 * one constructor can switch on SafeMode with the first stored value as DefaultValue.
 */
using System;
using System.Linq;
using System.Text;
using System.Xml;

using FenreTix.Classes.Globalization;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Codes;

namespace FenreTix.Classes.Globalization
{
    public class MITEBEX_LocalizedStrings : MITEBEX_XmlSerializablePropertyBag
    {

        #region INIT
        public MITEBEX_LocalizedStrings() { }
        public MITEBEX_LocalizedStrings(bool sM, string dV) : base(sM, dV) { }
        public MITEBEX_LocalizedStrings(string key, string value) : base(key, value) { }
        public MITEBEX_LocalizedStrings(XmlNode node)
        {
            if (node != null) { FromXmlNode(node); }
        }
        #endregion


        /// <summary>
        /// With fallbackToFirstCulture, DefaultValue is the value at index 0 of the internal list;
        /// an empty or absent list gives a null default. SafeMode is switched on even when no node
        /// was given.
        /// </summary>
        public MITEBEX_LocalizedStrings(XmlNode node, bool fallbackToFirstCulture)
        {
            if (node != null) FromXmlNode(node);
            if (fallbackToFirstCulture)
            {
                this.SafeMode = true;
                this.DefaultValue = _internalList != null && _internalList.Count > 0 ? _internalList.Values[0] : null;
            }

        }

        /// <summary>
        /// Text stored under MITEBEX_Utils.DEFAULT_CULTURE_NAME, read through the bag's indexer.
        /// </summary>
        public string DefaultCultureValue { get { return this[MITEBEX_Utils.DEFAULT_CULTURE_NAME]; } }

        /// <summary>
        /// Only input whose first character is '&lt;' is parsed as XML; anything else, such as
        /// "Hello", is added as the default-culture text. Null also takes the second branch and is
        /// passed to Add as the value.
        /// </summary>
        public override void FromXmlString(string xml, MITEBEX_EncodingXml e)
        {
            if (xml != null && xml.StartsWith("<")) { base.FromXmlString(xml, e); }
            else { Add(MITEBEX_Utils.DEFAULT_CULTURE_NAME, xml); }
        }

        /// <summary>
        /// One "culture: text" line per entry, e.g. "en: Hello".
        /// </summary>
        public override string ToString()
        {
            if (Count == 0) return "Localized string list is empty";
            StringBuilder sb = new StringBuilder();
            foreach(var v in _internalList)
            {
                sb.Append(v.Key);
                sb.Append(": ");
                sb.AppendLine(v.Value);
            }
            return sb.ToString();
        }
    }
}
