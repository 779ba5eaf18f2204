using System.Xml;

using FenreTix.Classes.Services;

namespace FenreTix.Classes.Bookmarks
{
    /// <summary>
    /// The service that holds the bookmarks offered to the pages of the web site
    /// </summary>
    public class MITEBEX_WebBookmarksService : MITEBEX_Service
    {
        private MITEBEX_WebBookmarksList _bookMarksList = new MITEBEX_WebBookmarksList();

        public MITEBEX_WebBookmarksService(MITEBEX_IService parent)
            : base(parent)
        {
        }

        public MITEBEX_WebBookmarksList BookMarksList
        {
            get { return _bookMarksList; }
            set { _bookMarksList = value; }
        }

        public override string Name
        {
            get { return "Web bookmarks service"; }
        }

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);

            SerializationProcessor.SerializeIntoXmlNode_IXmlSerializable(parentNode, BookMarksList, "bookmarks");
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            base.FromXmlNode(nodo);

            this.BookMarksList = SerializationProcessor.FromParentXmlNode_IXmlDeserializable<MITEBEX_WebBookmarksList>(
                nodo, "bookmarks", new MITEBEX_WebBookmarksList());
        }
    }
}
