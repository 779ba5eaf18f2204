/*
 * Adds a web address to the file and value kept by the base resource, and writes both to XML and
 * reads them back. SerializeIntoXmlNode lets the base write its data first, then adds the address
 * as a string child under the same parent node. FromXmlNode does the same in reverse: the base
 * reads first, then the address is rebuilt from that string. Both methods go through the object's
 * SerializationProcessor, cast to the writer or reader interface as needed.
 */
using System;

using System.Xml;
using System.Runtime.Serialization;


namespace FenreTix.Classes.DataSource {
    /// <summary>
    /// Una Web Static Resource posta sul sito in questione. Dato che si trova all'interno della rete virtuale MITEBEX, il percorso sarà comunque una URI valida.
    /// </summary>
    [Serializable()]
    public sealed class MITEBEX_WebFSResource : MITEBEX_FSResource {
        /// <summary>
        /// Element name for the address; writing and reading must use the same name to find each
        /// other's data.
        /// </summary>
        private const string _uriPathTagName = "uriPath";
        /// <summary>
        /// Il percorso URI relativo al web server del sito in questione. Oppure il percorso UNC nel file system.
        /// </summary>
        private Uri _uriPath;

        public MITEBEX_WebFSResource() {
        }

        public MITEBEX_WebFSResource(System.IO.FileInfo filePath, Uri uriPath, String value) :
            base(filePath, value) {

            // The address is kept as given, null included; a null address is written out as an
            // empty string.
            _uriPath = uriPath;
        }

        #region costruttori di deserializzazione
        public MITEBEX_WebFSResource(System.Runtime.Serialization.SerializationInfo info, StreamingContext context)
            : base(info, context) {
        }
        #endregion costruttori di deserializzazione
        #region proprieta'
        /// <summary>
        /// Il percorso URI relativo al web server del sito in questione. Oppure il percorso UNC nel file system.
        /// </summary>
        public Uri UriPath {
            get { return _uriPath; }
            set { _uriPath = value; }
        }
        #endregion proprieta'
        #region metodi

        #region serializzazione
        public override void SerializeIntoXmlNode(XmlNode parentNode) {

            base.SerializeIntoXmlNode(parentNode);

            ((FenreTix.Classes.Xml.MITEBEX_IXmlSerializer)this.SerializationProcessor).SerializeIntoXmlNode_String(parentNode,
                _uriPath != null ? _uriPath.ToString() : String.Empty,
                _uriPathTagName);
        }

        public override void FromXmlNode(XmlNode nodo) {
            
            base.FromXmlNode(nodo);

            String vuriPathStr = String.Empty;
            vuriPathStr = ((FenreTix.Classes.Xml.MITEBEX_IXmlDeserializer)this.SerializationProcessor).FromParentXmlNode<String>(nodo, 
                vuriPathStr, 
                _uriPathTagName);

            // A non-blank string may be an absolute or a relative URI, such as "images/a.png";
            // UriKind.RelativeOrAbsolute accepts both forms.
            if (FenreTix.Classes.Utils.MITEBEX_Utils.HasReadableContent(vuriPathStr))
                _uriPath = new Uri(vuriPathStr, UriKind.RelativeOrAbsolute);
            else
                _uriPath = null;
        }
        #endregion serializzazione


        #endregion metodi
    } // public class MITEBEX_WebFSResource : MITEBEX_FSResource
} // namespace FenreTix.Classes.DataSource
