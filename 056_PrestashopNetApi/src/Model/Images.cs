/*
 * Holds Image items read from and written to XML through SerializationHelper. Each image element's
 * xlink:href link is copied into the item's Url after that item is deserialized.
 */
using Prestashop.Net.Api.Helper;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace Prestashop.Net.Api.Model
{
    public sealed class Images : IXmlSerializable
    {
        public List<Image> Items { get; set; }

        public Images() { Items = new List<Image>(); }

        #region IXmlSerializable interface
        public XmlSchema GetSchema() { return null; }

        public void ReadXml(XmlReader reader)
        {
            while (reader.ReadToFollowing("image"))
            {
                // The link is read while the reader is still on the image start tag, before its
                // subtree is handed off. A missing attribute yields a null Url.
                var url = reader.GetAttribute("href", "http://www.w3.org/1999/xlink");
                var image = (Image)SerializationHelper.Deserialize(reader.ReadSubtree(), typeof(Image));
                image.Url = url;

                Items.Add(image);
            }
        }

        public void WriteXml(XmlWriter writer)
        {
            // The attribute must come before the items, since XmlWriter takes attributes only
            // before content.
            writer.WriteAttributeString("node_type", "image");
            Items.ForEach(image => { SerializationHelper.Serialize(writer, typeof(Image), image); });
        }
        #endregion
    }
}
