/*
 * Holds OptionValue items and converts them to and from XML through SerializationHelper, one
 * product_options_values element per item.
 */
using Prestashop.Net.Api.Helper;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace Prestashop.Net.Api.Model
{
    public sealed class OptionValues : IXmlSerializable
    {
        public List<OptionValue> Items { get; set; }

        public OptionValues() { Items = new List<OptionValue>(); }

        #region IXmlSerializable interface
        public XmlSchema GetSchema() { return null; }

        public void ReadXml(XmlReader reader)
        {
            // Items is replaced on every read, so a reused instance keeps only the latest
            // document's items, and a document with no matches leaves an empty list.
            Items = new List<OptionValue>();
            while (reader.ReadToFollowing("product_options_values"))
                Items.Add((OptionValue)SerializationHelper.Deserialize(reader.ReadSubtree(), typeof(OptionValue)));
        }

        public void WriteXml(XmlWriter writer)
        {
            // XmlWriter accepts attributes only before child content, so this must come before the
            // items.
            writer.WriteAttributeString("node_type", "product_options_values");
            Items.ForEach(optionValue => { SerializationHelper.Serialize(writer, typeof(OptionValue), optionValue); });
        }
        #endregion
    }
}
