/*
 * String-to-string property bag with XML support, built on the generic bag with string values.
 * Beyond the inherited serialization, it can merge arbitrary key/value pairs, flatten an object's
 * public properties into dotted keys, write and read a native XML form in which each key becomes
 * an element name, and rewrite every value through a substitution rules list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Xml;

using FenreTix.Classes.Xml;
using FenreTix.Classes.Text;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.MetaData
{
    public class MITEBEX_XmlSerializablePropertyBag : MITEBEX_XmlSerializablePropertyBag<string>, MITEBEX_IXmlSerializablePropertyBag, MITEBEX_IApplySubstitutionRules
    {
        #region INIT
        public MITEBEX_XmlSerializablePropertyBag() { }
        public MITEBEX_XmlSerializablePropertyBag(bool sM, string dV) : base(sM, dV) { }
        public MITEBEX_XmlSerializablePropertyBag(string key, string value) : base(key, value) { }
        #endregion

        /// <summary>
        /// Keys and values are converted with SafeCastToString and an existing key is overwritten,
        /// so a later duplicate in info wins. Null info is ignored.
        /// </summary>
        public void Add(IEnumerable<KeyValuePair<object, object>> info)
        {
            if (info == null) return;
            string key, value;
            foreach (KeyValuePair<object, object> kvp in info)
            {
                key = MITEBEX_Utils.SafeCastToString(kvp.Key);
                value = MITEBEX_Utils.SafeCastToString(kvp.Value);
                if (ContainsKey(key)) { this[key] = value; }
                else { Add(key, value); }
            }
        }

        protected override KeyValuePair<string, string> GetNewKVPInstance()
        {
            return new KeyValuePair<string, string>(string.Empty, string.Empty);
        }

        /// <summary>
        /// Each public non-indexed property becomes key.Property, e.g. key "order" and property
        /// Total give "order.Total". Values are stored as strings and the keys written are
        /// returned. A null obj throws at GetType.
        /// </summary>
        public string[] AddObjectProperties(string key, object obj)
        {
            List<string> keys = new List<string>();
            Type t = obj.GetType();
            PropertyInfo[] properties = t.GetProperties();
            string propertyName, fullKey;
            foreach (PropertyInfo p in properties)
            {
                if (p.GetIndexParameters().Length > 0) continue;
                propertyName = p.Name;
                fullKey = key + "." + propertyName;
                this[fullKey] = MITEBEX_Utils.SafeCastToString(p.GetValue(obj, null));
                keys.Add(fullKey);
            }
            return keys.ToArray();
        }

        public virtual string XmlNativeNodeTagName { get { return XmlNodeTagName; } }

        /// <summary>
        /// Keys become element names, so a key that is not a valid XML name, such as one containing
        /// a space, makes CreateElement throw.
        /// </summary>
        public XmlDocument ToNativeXmlDom()
        {
            XmlDocument doc = new XmlDocument();
            XmlNode root = doc.CreateElement(XmlNativeNodeTagName);
            doc.AppendChild(root);
            XmlNode node;
            foreach (KeyValuePair<string, string> kvp in _internalList)
            {
                node = doc.CreateElement(kvp.Key);
                node.InnerText = kvp.Value;
                root.AppendChild(node);
            }
            return doc;
        }

        /// <summary>
        /// Each child element's name and text are passed to Add; unlike Add(info), this does not
        /// check ContainsKey first.
        /// </summary>
        public void FromNativeXmlDom(XmlDocument dom)
        {
            XmlNode root = dom.DocumentElement;
            foreach (XmlNode node in root.ChildNodes)
            {
                Add(node.Name, node.InnerText);
            }
        }

        /// <summary>
        /// Enumerates a copy because assigning through the indexer while enumerating _internalList
        /// itself could invalidate the enumerator. Each value is replaced by rules.Apply of its old
        /// value.
        /// </summary>
        public void ApplySubstitutionRules(MITEBEX_ISubstitutionRulesList rules)
        {
            if (rules == null)
            {
                throw new MITEBEX_ArgumentNullException(1345L, "rules", "Cannot apply substitutions for a null rules list");
            }
            SortedList<string, string> copy = new SortedList<string, string>(_internalList);
            foreach (KeyValuePair<string, string> kvp in copy)
            {
                this[kvp.Key] = rules.Apply(kvp.Value);
            }
        }
    }
}
