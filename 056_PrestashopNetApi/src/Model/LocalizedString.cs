using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace Prestashop.Net.Api.Model
{
    public sealed class LocalizedString : IXmlSerializable
    {
        public string Value { get; set; }
        public int LanguageId { get; set; }

        ///<summary>
        /// Automatically called, should be let intact, this method is required for IXmlSerializable.
        ///</summary>
        public XmlSchema GetSchema()
        {
            return null;
        }

        ///<summary>
        /// Read from an XML node the Localized string of a given language
        ///</summary>
        public void ReadXml(XmlReader reader)
        {
            reader.ReadStartElement(reader.LocalName);

            reader.MoveToContent();
            this.LanguageId = int.Parse(reader.GetAttribute("id"));

            reader.ReadStartElement("language");
            this.Value = reader.ReadString();
            reader.ReadEndElement();

            // the shop sends the field in every installed language: the first one is kept
            while (reader.IsStartElement("language"))
                reader.Skip();

            reader.ReadEndElement();
        }

        ///<summary>
        /// Generate an XML node for this type
        ///</summary>
        public void WriteXml(XmlWriter writer)
        {
            writer.WriteStartElement("language");
            writer.WriteAttributeString("id", this.LanguageId.ToString());
            writer.WriteCData(this.Value);
            writer.WriteEndElement();
        }

    }
}
