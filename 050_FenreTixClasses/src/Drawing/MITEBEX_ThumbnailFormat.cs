/*
 * Describes one thumbnail output, its name pattern, pixel size and file extension, and round-trips
 * it through the child elements extension, nameFormat, width and height. Missing elements read
 * back as an empty string or zero.
 */
using System.Drawing.Imaging;
using System.Xml;

using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Drawing
{
    public class MITEBEX_ThumbnailFormat : MITEBEX_XmlSerializableDeserializable
    {
        /// <summary>
        /// Name format of the thumbnail. It will be used together with this
        /// object's code replacing the character: %namecode%
        /// </summary>
        public string NameFormat { get; set; }

        /// <summary>
        /// Width of the new thumbnail
        /// </summary>
        public int Width { get; set; }

        /// <summary>
        /// Height of the new thumbnail
        /// </summary>
        public int Height { get; set; }

        public string FileFormatExtension { get; set; }

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);

            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, this.FileFormatExtension, "extension");
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, this.NameFormat, "nameFormat");
            SerializationProcessor.SerializeIntoXmlNode_Int32(parentNode, this.Width, "width");
            SerializationProcessor.SerializeIntoXmlNode_Int32(parentNode, this.Height, "height");
        }

        /// <summary>
        /// Each property falls back on its own, so a node holding only width yields an empty name
        /// and extension and a height of 0.
        /// </summary>
        public override void FromXmlNode(XmlNode nodo)
        {
            this.FileFormatExtension = SerializationProcessor.FromParentXmlNode_String(nodo, "extension", string.Empty);
            this.NameFormat = SerializationProcessor.FromParentXmlNode_String(nodo, "nameFormat", string.Empty);
            this.Width = SerializationProcessor.FromParentXmlNode_Int32(nodo, "width", 0);
            this.Height = SerializationProcessor.FromParentXmlNode_Int32(nodo, "height", 0);
        }

        /// <summary>
        /// Example: NameFormat "thumb_%namecode%", extension ".png" and 120 by 90 give
        /// "thumb_%namecode% (.png): 120x90".
        /// </summary>
        public override string ToString()
        {
            return string.Format("{0} ({1}): {2}x{3}",
                this.NameFormat,
                this.FileFormatExtension,
                this.Width, this.Height);
        }
    }
}
