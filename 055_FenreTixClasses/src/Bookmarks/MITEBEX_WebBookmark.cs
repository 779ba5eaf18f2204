using System.Xml;

using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Bookmarks
{
    /// <summary>
    /// A link to share or bookmark a page: its name, the url template and the icon.
    /// </summary>
    public class MITEBEX_WebBookmark : MITEBEX_XmlSerializableDeserializable
    {
        public MITEBEX_WebBookmark()
        {
            this.Name = string.Empty;
            this.Url = string.Empty;
            this.IconPath = string.Empty;
        }

        public string Name { get; set; }

        /// <summary>
        /// Url template; it may hold $PageUrl$, $PageTitle$ and $Request:RCICode$
        /// </summary>
        public string Url { get; set; }

        public string IconPath { get; set; }

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);

            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, this.Name, "name");
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, this.Url, "url");
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, this.IconPath, "iconPath");
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            this.Name = SerializationProcessor.FromParentXmlNode_String(nodo, "name", string.Empty);
            this.Url = SerializationProcessor.FromParentXmlNode_String(nodo, "url", string.Empty);
            this.IconPath = SerializationProcessor.FromParentXmlNode_String(nodo, "iconPath", string.Empty);
        }

        public override string ToString()
        {
            return this.Name;
        }
    }

    /// <summary>
    /// A list of web bookmarks
    /// </summary>
    public class MITEBEX_WebBookmarksList : MITEBEX_XmlSerializableDeserializableList<MITEBEX_WebBookmark>
    {
        public void Add(MITEBEX_WebBookmarksList list)
        {
            foreach (MITEBEX_WebBookmark wbm in list)
            {
                this.Add(wbm);
            }
        }

        protected override MITEBEX_WebBookmark GetNewItemInstance(XmlNode n)
        {
            return new MITEBEX_WebBookmark();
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
            return "bookmark";
        }
    }

    /// <summary>
    /// A page that offers its own bookmarks
    /// </summary>
    public interface MITEBEX_IHasWebBookMarksList
    {
        MITEBEX_WebBookmarksList BookMarksList { get; }
    }
}
