/*
 * Base class that lets derived types write themselves as indented XML without an XML declaration,
 * using XmlSerializer. The serializer and writer settings are created on first use and cached per
 * instance. Because the serializer is built from GetType(), the runtime derived type is what gets
 * serialized, and it must meet XmlSerializer's rules.
 */
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace Due.Utils
{
    public abstract class Due_XmlSerializable : Due_IXmlSerializable
    {
        #region Variables and constants

        private XmlSerializer _lazySerializer;
        private XmlWriterSettings _lazyWriterSettings;

        #endregion

        #region "Construction and destruction"

        protected XmlSerializer Serializer
        {
            get
            {
                // XmlSerializer construction is costly, so one instance is built for the runtime
                // type and then reused.
                if (_lazySerializer == null)
                    _lazySerializer = new XmlSerializer(GetType());
                return _lazySerializer;
            }
        }

        protected XmlWriterSettings WriterSettings
        {
            get
            {
                if (_lazyWriterSettings == null)
                {
                    _lazyWriterSettings = new XmlWriterSettings();
                    _lazyWriterSettings.Indent = true;
                    _lazyWriterSettings.IndentChars = " ";
                    _lazyWriterSettings.OmitXmlDeclaration = true;
                }
                return _lazyWriterSettings;
            }
        }

        #endregion

        public void ToXml(StringBuilder sb)
        {
            // XmlWriter.Create over a StringBuilder appends, so the XML follows any text already
            // in sb.
            XmlWriter xmlw = XmlWriter.Create(sb, WriterSettings);
            Serializer.Serialize(xmlw, this);
        }

        /// <summary>
        /// Convenience overload that serializes into a new builder.
        /// </summary>
        public StringBuilder ToXml()
        {
            var sb = new StringBuilder();
            ToXml(sb);
            return sb;
        }
    }
}
