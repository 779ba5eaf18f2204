/*
 * Reads and writes the XML container that holds a product combination's images, delegating each
 * image to SerializationHelper as a CombinationImage. ReadXml rebuilds Items from every image
 * element found; WriteXml tags the container with node_type and writes each item.
 */
using Prestashop.Net.Api.Helper;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace Prestashop.Net.Api.Model
{
    /// <summary>
    /// The product combination images container.
    /// </summary>
    public class CombinationImages : IXmlSerializable
    {
        /// <summary>
        /// The list of product combination image
        /// </summary>
        public List<CombinationImage> Items { get; set; }

        /// <summary>
        /// Create a new instance of the CombinationImages. 
        /// </summary>
        public CombinationImages()
        {
            Items = new List<CombinationImage>();
        }

        /// <summary>
        /// Returns null
        /// </summary>
        /// <returns>null</returns>
        public XmlSchema GetSchema()
        {
            // IXmlSerializable callers expect null here; no schema is provided.
            return null;
        }

        /// <summary>
        /// Reads the CombinationImage objects from XML.
        /// </summary>
        public void ReadXml(XmlReader reader)
        {
            Items = new List<CombinationImage>();

            // ReadToFollowing moves forward in document order to the next image element at any
            // depth, and ReadSubtree hands the deserializer a reader confined to that element.
            while (reader.ReadToFollowing("image"))
            {
                Items.Add((CombinationImage)SerializationHelper.Deserialize(reader.ReadSubtree(), typeof(CombinationImage)));
            }
        }

        /// <summary>
        /// Writes CombinationImage type object to XML.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {
            // Attributes must be written before any child content, so this comes ahead of the loop
            // over Items.
            writer.WriteAttributeString("node_type", "image");
            Items.ForEach(optionValue => SerializationHelper.Serialize(writer, typeof(CombinationImage), optionValue));
        }
    }
}
