/*
 * Thumbnail formats kept as an XML list of "thumbnailFormat" elements, with duplicates, null items
 * and reflection-based validity checks switched off.
 */
using System.Xml;

using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Drawing
{
    public class MITEBEX_ThumbnailFormatList : MITEBEX_XmlSerializableDeserializableList<MITEBEX_ThumbnailFormat>
    {

        /// <summary>
        /// The node is ignored, and every element yields a fresh MITEBEX_ThumbnailFormat.
        /// </summary>
        protected override MITEBEX_ThumbnailFormat GetNewItemInstance(System.Xml.XmlNode n)
        {
            return new MITEBEX_ThumbnailFormat();
        }

        public override bool AllowDuplicatedItems()
        {
            return false;
        }

        public override bool AllowNullItems()
        {
            return false;
        }

        public override bool CheckItemsValidityByReflectionInspection()
        {
            return false;
        }

        public override string GetInnerElementTagName()
        {
            return "thumbnailFormat";
        }
    }
}
