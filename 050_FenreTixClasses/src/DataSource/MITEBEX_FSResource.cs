/*
 * A string code that also carries a file path. The path is appended to the base XML under a
 * "filePath" element as the file's full name, or as an empty string when unset. FromXmlNode reads
 * the path back from that element after the base has read its part. Runtime serialization rebuilds
 * the object by reading an XML string from the SerializationInfo and passing it to FromXmlString.
 */
#region Using Directives

using System;
using System.IO;
using System.Runtime.Serialization;
using System.Xml;
using System.Xml.Serialization;

using FenreTix.Classes.Codes;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using FenreTix.Classes;

#endregion

namespace FenreTix.Classes.DataSource
{
    [Serializable]
    public class MITEBEX_FSResource : MITEBEX_StringCode
    {
        #region > Fields <

        private const string _filePathTagName = "filePath";
        /// <summary>
        /// Null until set by the constructor, the FilePath setter or deserialization.
        /// </summary>
        private FileInfo _filePath = null;

        #endregion

        #region > Constructors <

        /// <summary>
        /// Default constructor
        /// </summary>
        public MITEBEX_FSResource()
            : base()
        {}
        
        /// <summary>
        /// Constructor using all members
        /// </summary>
        /// <param name="filePath"></param>
        /// <param name="value"></param>
        public MITEBEX_FSResource(FileInfo filePath, string value)
        {
            _filePath = filePath;
            // No base constructor is named, so the base default constructor runs before Value is
            // assigned.
            base.Value = value;
        }

        #endregion

        #region > Serializable pattern <

        protected MITEBEX_FSResource(SerializationInfo info, StreamingContext context)
        {
            // The entry under XML_NODE_STRING_SERIALIZATION_KEY must hold this object's XML;
            // FromXmlString then restores the base code and the file path from it.
            string xml = info.GetString(XML_NODE_STRING_SERIALIZATION_KEY);
            FromXmlString(xml, MITEBEX_EncodingXml.UTF8);
        }

        #endregion
        
        #region > MITEBEX_StringCode Overloaded <

        public FileInfo FilePath
        {
            get { return _filePath; }
            set { _filePath = value; }
        }

        #endregion

        #region > XmlSerializable <

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);

            SerializationProcessor.SerializeIntoXmlNode_String(
                parentNode,
                _filePath != null ? _filePath.FullName : string.Empty,
                _filePathTagName);
        }

        #endregion

        #region > MITEBEX_IXmlDeserializable <

        public override void FromXmlNode(XmlNode nodo)
        {
            base.FromXmlNode(nodo);

            _filePath = SerializationProcessor.FromParentXmlNode<FileInfo>(nodo, _filePath, _filePathTagName);
        }

        #endregion
    }
}
