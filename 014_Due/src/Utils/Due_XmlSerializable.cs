/*
 * Gives derived classes XML serialization of their runtime type. The serializer and the writer
 * settings are created lazily, once per instance, and reused. ToXml writes indented XML without a
 * declaration into a StringBuilder.
 */
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace Due.Utils
{
    public abstract class Due_XmlSerializable:Due_IXmlSerializable
    {
        public Due_XmlSerializable()
        {
        }

        private XmlSerializer _lazySerializer = null;

        protected XmlSerializer Serializer
        {
            get {
                if (_lazySerializer==null)
                {
                    // GetType returns the derived type, so all of the subclass's serializable
                    // members are written, not just those declared here.
                    _lazySerializer = new XmlSerializer(this.GetType());
                }
                return _lazySerializer;
            }
        }

        private XmlWriterSettings _lazyWriterSettings = null;

        protected XmlWriterSettings WriterSettings
        {
            get
            {
                if (_lazyWriterSettings == null)
                {
                    _lazyWriterSettings = new XmlWriterSettings();
                    _lazyWriterSettings.Indent = true;
                    _lazyWriterSettings.IndentChars = " ";
                    // Omitting the declaration lets the output be embedded in other text or XML.
                    _lazyWriterSettings.OmitXmlDeclaration = true;
                }
                return _lazyWriterSettings;
            }
        }

        public void ToXml(StringBuilder sb)
        {

            XmlWriter wr = XmlWriter.Create(sb,this.WriterSettings);
            this.Serializer.Serialize(wr, this);
        }

        /// <summary>
        /// Each call returns a new builder holding one serialization of the current state.
        /// </summary>
        public StringBuilder ToXml()
        {
            StringBuilder sb = new StringBuilder();
            ToXml(sb);
            return sb;
        }

    }
}
