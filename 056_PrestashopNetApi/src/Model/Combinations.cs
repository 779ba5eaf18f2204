/*
 * Holds Combination items and converts them to and from XML through SerializationHelper. Reading
 * adds to the existing Items rather than replacing them. Writing puts a node_type attribute on the
 * enclosing element, then writes each item.
 */
using Prestashop.Net.Api.Helper;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace Prestashop.Net.Api.Model
{
    public sealed class Combinations : IXmlSerializable
    {
        public List<Combination> Items { get; set; }

        public Combinations() { Items = new List<Combination>(); }

        #region IXmlSerializable interface
        public XmlSchema GetSchema() { return null; }

        public void ReadXml(XmlReader reader)
        {
            // Each combination element found after the reader's current position becomes one
            // item (read under that element name, as the Combination contract is named after the
            // container); if none are found, Items is unchanged.
            while (reader.ReadToFollowing("combination"))
                Items.Add((Combination)new DataContractSerializer(typeof(Combination), "combination", "").ReadObject(reader.ReadSubtree()));
        }

        public void WriteXml(XmlWriter writer)
        {
            writer.WriteAttributeString("node_type", "combinations");
            Items.ForEach(combination => { SerializationHelper.Serialize(writer, typeof(Combination), combination); });
        }
        #endregion
    }
}
