/*
 * Reads and writes the XML container of a combination's option values, passing each
 * product_option_value element to SerializationHelper as a CombinationOptionValue. A new instance
 * starts with an empty Items list, so WriteXml on it emits only the node_type attribute.
 */
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using Prestashop.Net.Api.Helper;

namespace Prestashop.Net.Api.Model
{
    /// <summary>
    /// The product combination option values container.
    /// </summary>
    public sealed class CombinationOptionValues : IXmlSerializable
    {
        /// <summary>
        /// The list of product combination option values
        /// </summary>
        public List<CombinationOptionValue> Items { get; set; }

        /// <summary>
        /// Create a new instance of the CombinationOptionsValues
        /// </summary>
        public CombinationOptionValues()
        {
            Items = new List<CombinationOptionValue>();
        }

        /// <summary>
        /// Returns null
        /// </summary>
        /// <returns>null</returns>
        public XmlSchema GetSchema()
        {
            return null;
        }

        /// <summary>
        /// Reads the CombinationOptionValue objects from XML.
        /// </summary>
        public void ReadXml(XmlReader reader)
        {
            // Replacing Items discards any earlier entries, so reading into the same instance
            // twice does not append duplicates.
            Items = new List<CombinationOptionValue>();

            // Each match of ReadToFollowing is a product_option_value element anywhere ahead of
            // the reader; ReadSubtree limits deserialization to that element.
            while (reader.ReadToFollowing("product_option_value"))
            {
                Items.Add((CombinationOptionValue)SerializationHelper.Deserialize(reader.ReadSubtree(), typeof(CombinationOptionValue)));
            }
        }

        /// <summary>
        /// Writes CombinationOptionsValue type object to XML.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {
            // Written first because attributes must precede the child elements produced by the
            // loop, and XmlWriter cannot add them afterwards.
            writer.WriteAttributeString("node_type", "product_option_value");
            Items.ForEach(optionValue => SerializationHelper.Serialize(writer, typeof(CombinationOptionValue), optionValue));
        }
    }
}
