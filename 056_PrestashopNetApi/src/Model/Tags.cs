/*
 * Holds Tag items and converts them to and from XML through SerializationHelper, one tag element
 * per item. Reading adds to the existing Items.
 */
using Prestashop.Net.Api.Helper;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace Prestashop.Net.Api.Model
{
    public sealed class Tags : IXmlSerializable
    {
        public List<Tag> Items { get; set; }

        public Tags() { Items = new List<Tag>(); }

        #region IXmlSerializable interface
        public XmlSchema GetSchema() { return null; }

        public void ReadXml(XmlReader reader)
        {
            while (reader.ReadToFollowing("tag"))
                Items.Add((Tag)SerializationHelper.Deserialize(reader.ReadSubtree(), typeof(Tag)));
        }

        public void WriteXml(XmlWriter writer)
        {
            // The attribute goes on the element the caller already opened and must precede the
            // first item, because XmlWriter accepts attributes only before child content.
            writer.WriteAttributeString("node_type", "tag");
            Items.ForEach(tag => { SerializationHelper.Serialize(writer, typeof(Tag), tag); });
        }
        #endregion
    }
}
