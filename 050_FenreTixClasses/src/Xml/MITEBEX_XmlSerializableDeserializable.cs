/*
 * Base class for objects that save themselves as XML and load themselves back from it. Subclasses
 * extend SerializeIntoXmlNode for writing and implement FromXmlNode for reading. ToXmlNode hands
 * this object to the shared serializer under XmlNodeTagName. The DOM, string, file, .NET
 * ISerializable and IXmlSerializable paths are all built on that node, and every read path ends in
 * FromXmlNode. Files can be plain XML, a zip holding a single entry named "file", or the same zip
 * encrypted with WinZip AES-256 using the password in arguments[0]. Reading has to use the same
 * file type that was used for writing.
 */
using log4net;
using Ionic.Zip;
using System;
using System.IO;
using System.Linq;
using System.Xml;
using System.Runtime.Serialization;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Xml
{
    [Serializable]
    public abstract class MITEBEX_XmlSerializableDeserializable : MITEBEX_IXmlSerializableDeserializable
    {
        #region Costanti

        /// <summary>
        /// A constant used to manage the serialization of the xml node as a string
        /// </summary>
        public const string XML_NODE_STRING_SERIALIZATION_KEY = "xmlNodeString";

        #endregion Costanti

        #region campi

        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_XmlSerializableDeserializable));

        #endregion campi

        #region costruttori

        /// <summary>
        /// Parameterless constructor
        /// </summary>
        protected MITEBEX_XmlSerializableDeserializable()
        {
        }
        /// <summary>
        /// Constructor called by the .Net framework serialization mechanism when a
        /// faked or remoting deserialization is being done
        /// </summary>
        /// <param name="info">Metadatas</param>
        /// <param name="context">Streaming context</param>
        protected MITEBEX_XmlSerializableDeserializable(SerializationInfo info, StreamingContext context)
        {
            // This runs inside the base constructor, so the derived FromXmlNode executes before
            // any derived constructor body, and that body can then overwrite the restored fields.
            String xml_node_string = info.GetString(XML_NODE_STRING_SERIALIZATION_KEY);
            this.FromXmlString(xml_node_string, MITEBEX_EncodingXml.None);
        }

        #endregion costruttori

        #region proprieta'

        /// <summary>
        /// Defaults to the full type name; the descriptor classes override it with short tag names.
        /// </summary>
        public virtual string XmlNodeTagName
        {
            get { return this.GetType().FullName; }
        }

        #endregion proprieta'

        #region metodi

        public XmlDocument ToXmlDom()
        {
            return MITEBEX_UtilsXml.WrapNodeIntoDom(this.ToXmlNode());
        }

        public string ToXmlString(MITEBEX_EncodingXml encoding)
        {
            // Wraps the node in a document, then encodes its outer XML with the requested
            // encoding.
            string whole_xml_node = MITEBEX_UtilsXml.WrapNodeIntoDom(this.ToXmlNode()).OuterXml;
            return MITEBEX_UtilsXml.GetEncodedXmlDom(whole_xml_node, true, encoding);
        }

        public virtual XmlNode ToXmlNode()
        {
            XmlDocument xmlDom = new XmlDocument();
            // The node is built inside a fresh document created here, and its document element is
            // returned, so the node belongs to that document.
            this.SerializationProcessor.SerializeIntoXmlNode(xmlDom, this, this.XmlNodeTagName, MITEBEX_TypeSerializationMode.NodeObject);
            return xmlDom.DocumentElement;
        }

        /// <summary>
        /// The base only rejects a null parent. Overrides call it first to get this check and then
        /// append their own child values.
        /// </summary>
        public virtual void SerializeIntoXmlNode(XmlNode parentNode)
        {
            if (parentNode == null)
            {
                throw new MITEBEX_ArgumentNullException(582, "parentNode", "Cannot serialize using a null parent node");
            }
        }

        public virtual void ToXmlFile(string nomeFile, MITEBEX_XmlDataFileType dft, params string[] arguments)
        {
            if (nomeFile == null)
            {
                throw new MITEBEX_ArgumentNullException(583, "nomeFile", "Cannot create an xml file for a null file name !");
            }
            if(MITEBEX_Utils.HasReadableContent(nomeFile) == false)
            {
                throw new MITEBEX_ArgumentException(584, "Cannot create an xml file for an empty file name !", "nomeFile");
            }
            FileInfo fi = new FileInfo(nomeFile);
            // Creates a missing parent directory and refreshes the cached FileInfo so that the
            // later save sees the new state.
            if (fi.Directory != null && fi.Directory.Exists == false)
            {
                fi.Directory.Create();
                fi.Refresh();
            }
            switch (dft)
            {
                case MITEBEX_XmlDataFileType.PlainText:
                    {
                        XmlDocument dom = this.ToXmlDom();
                        dom.Save(fi.FullName);
                        break;
                    }
                case MITEBEX_XmlDataFileType.Compressed:
                    {
                        XmlDocument dom = this.ToXmlDom();
                        string content = dom.OuterXml;
                        using (ZipFile zip = new ZipFile())
                        {
                            // The entry name "file" must match the name FromXmlFile looks up.
                            zip.AddEntry("file", content);
                            zip.Save(fi.FullName);
                        }
                        break;
                    }
                case MITEBEX_XmlDataFileType.Encrypted:
                    {
                        XmlDocument dom = this.ToXmlDom();
                        string content = dom.OuterXml;
                        using (ZipFile zip = new ZipFile())
                        {
                            zip.Encryption = EncryptionAlgorithm.WinZipAes256;
                            // The password is taken from arguments[0]; calling with no extra
                            // arguments makes this indexing throw IndexOutOfRangeException.
                            zip.Password = arguments[0];
                            zip.AddEntry("file", content);
                            zip.Save(fi.FullName);
                        }
                        break;
                    }
                default:
                    {
                        // Any file type other than the three handled above is rejected.
                        throw new MITEBEX_ArgumentException(6011, "Unsupported file mode " + dft, "dft");
                    }
            }
        }
        /// <summary>
        /// The one-argument overload writes plain, uncompressed XML.
        /// </summary>
        public virtual void ToXmlFile(string nomeFile)
        {
            this.ToXmlFile(nomeFile, MITEBEX_XmlDataFileType.PlainText);
        }

        public void FromXmlDom(XmlDocument dom)
        {
            if (dom == null)
            {
                throw new MITEBEX_ArgumentNullException(586, "dom", "Cannot deserialize from a null DOM");
            }
            // The document element is used as the root to deserialize from.
            this.FromXmlNode(dom.DocumentElement);
        }
        public virtual void FromXmlString(string xml, MITEBEX_EncodingXml e)
        {
            this.FromXmlNode(MITEBEX_UtilsXml.GetDocumentElement(xml, e));
        }

        public virtual void FromXmlFile(string nomeFile)
        {
            this.FromXmlFile(nomeFile, MITEBEX_XmlDataFileType.PlainText);
        }
        /// <summary>
        /// Each case decodes the file its own way, and every one ends by passing a single root node
        /// to FromXmlNode.
        /// </summary>
        public virtual void FromXmlFile(string nomeFile, MITEBEX_XmlDataFileType dft, params string[] arguments)
        {
            switch (dft)
            {
                case MITEBEX_XmlDataFileType.PlainText:
                    {
                        XmlNode nodo = MITEBEX_UtilsXml.GetDocumentElementFromFile(nomeFile);
                        this.FromXmlNode(nodo);
                        break;
                    }
                case MITEBEX_XmlDataFileType.Compressed:
                    {
                        using (ZipFile zip = ZipFile.Read(nomeFile))
                        {
                            ZipEntry e = zip["file"];
                            MemoryStream ms = new MemoryStream();
                            e.Extract(ms);
                            byte[] fileData = ms.ToArray();
                            // The bytes are decoded as UTF-8, and any leading U+FEFF byte order
                            // marks are trimmed so the string parser starts at the XML itself.
                            string fileContent = System.Text.Encoding.UTF8.GetString(fileData).TrimStart('\uFEFF');
                            XmlNode nodo = MITEBEX_UtilsXml.GetDocumentElementFromXmlString(fileContent);
                            this.FromXmlNode(nodo);
                        }
                        break;
                    }
                case MITEBEX_XmlDataFileType.Encrypted:
                    {
                        using (ZipFile zip = ZipFile.Read(nomeFile))
                        {
                            ZipEntry e = zip["file"];
                            MemoryStream ms = new MemoryStream();
                            // Needs the same password that was used by ToXmlFile in Encrypted
                            // mode, passed again as arguments[0].
                            e.ExtractWithPassword(ms, arguments[0]);
                            byte[] fileData = ms.ToArray();
                            string fileContent = System.Text.Encoding.UTF8.GetString(fileData).TrimStart('\uFEFF');
                            XmlNode nodo = MITEBEX_UtilsXml.GetDocumentElementFromXmlString(fileContent);
                            this.FromXmlNode(nodo);
                        }
                        break;
                    }
                default:
                    {
                        throw new MITEBEX_ArgumentException(6010, "Unsupported file mode " + dft, "dft");
                    }
            }
        }
        /// <summary>
        /// Called whenever the .Net native serialization framework needs to serialize this object
        /// </summary>
        /// <param name="info">The metadata to add the data</param>
        /// <param name="context">The streaming context</param>
        [System.Security.SecurityCritical]
        [System.Security.Permissions.SecurityPermissionAttribute(System.Security.Permissions.SecurityAction.Demand, SerializationFormatter = true)]
        public virtual void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            // Only the outer XML text is stored; the protected constructor rebuilds the object
            // from that single string.
            var xml_node = this.ToXmlNode();
            var xml_content = xml_node.OuterXml;
            info.AddValue(XML_NODE_STRING_SERIALIZATION_KEY, xml_content);
        }

        #endregion metodi

        #region IXmlSerializable Members
        public System.Xml.Schema.XmlSchema GetSchema()
        {
            return null;
        }
        public void ReadXml(System.Xml.XmlReader reader)
        {
            // ReadInnerXml skips the wrapping element and returns its content. That content is the
            // node WriteXml wrote, so it is parsed back with FromXmlString.
            string xml = reader.ReadInnerXml();
            this.FromXmlString(xml, MITEBEX_EncodingXml.None);
        }
        public void WriteXml(System.Xml.XmlWriter writer)
        {
            var xmlNode = this.ToXmlNode();
            // Copies this object's node into the writer without adding default attributes.
            writer.WriteNode(xmlNode.CreateNavigator(), false);
        }
        #endregion IXmlSerializable Members

        /// <summary>
        /// Every read path ends here; implementations map the child values of nodo back onto
        /// fields.
        /// </summary>
        public abstract void FromXmlNode(XmlNode nodo);
        public MITEBEX_IXmlSerializerDeserializer SerializationProcessor
        {
            // Every instance shares the same serializer singleton.
            get { return MITEBEX_XmlSerializerDeserializer.Instance; }
        }
    }
}
