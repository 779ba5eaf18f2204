/*
 * Describes a file as names, an extension, a short description and its raw bytes, and converts it
 * to and from XML through the serialization base class. GetNewFileDescriptor fills one from a file
 * on disk. SerializeIntoXmlNode writes every field plus a byte length, while the NoValue variants
 * write everything except the bytes. FromXmlNode reads back the four strings and the bytes but not
 * the length, which is always computed from Value.
 */
using System;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Xml;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Web;
using System.IO;
using System.Xml;
using System.Runtime.Serialization;

namespace FenreTix.Classes.IO
{
    [Serializable]
    public class MITEBEX_FileDescriptor :  MITEBEX_XmlSerializableDeserializable,
        MITEBEX_IHasName,
        MITEBEX_IHasShortName,
        MITEBEX_IHasShortDescription,
        MITEBEX_IHasValue<byte[]>
    {

        /// <summary>
        /// Child element names shared by the writing and reading methods; changing one stops
        /// FromXmlNode from finding elements in XML written with the old name.
        /// </summary>
        private const string _nameTagName = "name";
        private const string _shortNameTagName = "shortName";
        private const string _extensionTagName = "extension";
        private const string _shorDescriptionTagName = "shorDescription";
        private const string _valueTagName = "value";
        
        public MITEBEX_FileDescriptor()
        {
            
        }

        protected MITEBEX_FileDescriptor(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
            
        }

        public string Name { get;set; }
        public string ShortName { get;set; }
        public string Extension { get;set; }
        public string ShortDescription { get;set; }
        public byte[] Value { get;set; }

        /// <summary>
        /// Uses LongLength so arrays longer than int.MaxValue still report their true size; 0 when
        /// Value is null.
        /// </summary>
        public long ValueLength
        {
            get
            {
                if (Value!=null)
                {
                    return Value.LongLength;
                }
                return 0;
            }
        }

        /// <summary>
        /// False for a null array and for an empty one alike.
        /// </summary>
        public bool HasValue
        {
            get
            {
                return Value != null && ValueLength>0;
            }
        }

        /// <summary>
        /// Returns null when File.Exists is false, which includes directories, invalid paths and
        /// access errors. Name and ShortName both receive the file name with extension, e.g.
        /// report.pdf, Extension receives ".pdf" with the dot, and the bytes come from
        /// MITEBEX_UtilsWeb.GetContentBytes.
        /// </summary>
        public static MITEBEX_FileDescriptor GetNewFileDescriptor(string filePath)
        {
            if (File.Exists(filePath))
            {
                MITEBEX_FileDescriptor fd = new MITEBEX_FileDescriptor();
                FileInfo fi = new FileInfo(filePath);
                fd.Extension = fi.Extension;
                fd.Name = fi.Name;
                fd.ShortName = fi.Name;
                fd.ShortDescription = string.Empty;
                fd.Value = MITEBEX_UtilsWeb.GetContentBytes(fi.FullName);
                return fd;
            }
            return null;
        }


        /// <summary>
        /// Base fields are written first, then the four strings, the bytes, and a "length" element
        /// computed from Value, e.g. 2048 for a 2048-byte file or 0 when Value is null.
        /// </summary>
        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            
            base.SerializeIntoXmlNode(parentNode);

            SerializationProcessor.SerializeIntoXmlNode_String(parentNode,Name,_nameTagName,MITEBEX_TypeSerializationMode.InnerXmlTokenized);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode,ShortName,_shortNameTagName,MITEBEX_TypeSerializationMode.InnerXmlTokenized);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode,Extension,_extensionTagName,MITEBEX_TypeSerializationMode.InnerXmlTokenized);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode,ShortDescription,_shorDescriptionTagName,MITEBEX_TypeSerializationMode.InnerXmlTokenized);
            SerializationProcessor.SerializeIntoXmlNode_BytesArray(parentNode,Value,_valueTagName,MITEBEX_TypeSerializationMode.InnerXmlTokenized);
            SerializationProcessor.SerializeIntoXmlNode_Int64(parentNode,ValueLength,"length",MITEBEX_TypeSerializationMode.InnerXmlTokenized);
        }

        /// <summary>
        /// Same layout as SerializeIntoXmlNode without the value element; length still carries the
        /// real byte count, so the size is known without the content.
        /// </summary>
        public void SerializeIntoXmlNodeNoValue(XmlNode parentNode)
        {

            base.SerializeIntoXmlNode(parentNode);

            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, Name, _nameTagName, MITEBEX_TypeSerializationMode.InnerXmlTokenized);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, ShortName, _shortNameTagName, MITEBEX_TypeSerializationMode.InnerXmlTokenized);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, Extension, _extensionTagName, MITEBEX_TypeSerializationMode.InnerXmlTokenized);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, ShortDescription, _shorDescriptionTagName, MITEBEX_TypeSerializationMode.InnerXmlTokenized);
            SerializationProcessor.SerializeIntoXmlNode_Int64(parentNode, ValueLength, "length", MITEBEX_TypeSerializationMode.InnerXmlTokenized);
        }

        /// <summary>
        /// A null node throws MITEBEX_ArgumentNullException; each missing child element is read
        /// with null as the default. The length element is ignored, since ValueLength is always
        /// derived from the restored bytes.
        /// </summary>
        public override void FromXmlNode(XmlNode nodo)
        {
            if (nodo == null)
            {
                throw new MITEBEX_ArgumentNullException(22222476,"nodo",
                                                    "Unable to deserialize because the given xml node is null");
            }

            Name =  SerializationProcessor.FromParentXmlNode_String(nodo, _nameTagName, null);
            ShortName =  SerializationProcessor.FromParentXmlNode_String(nodo, _shortNameTagName, null);
            Extension =  SerializationProcessor.FromParentXmlNode_String(nodo, _extensionTagName, null);
            ShortDescription =  SerializationProcessor.FromParentXmlNode_String(nodo, _shorDescriptionTagName, null);
            Value = SerializationProcessor.FromParentXmlNode_BytesArray(nodo,_valueTagName,null);
            
        }


        /// <summary>
        /// The root element uses XmlNodeTagName; the document has no value element, so reading it
        /// back with FromXmlNode falls to the null default for Value.
        /// </summary>
        public XmlDocument ToXmlDomNoValue()
        {
            XmlDocument doc = new XmlDocument();
            doc.AppendChild(doc.CreateElement(XmlNodeTagName));
            SerializeIntoXmlNodeNoValue(doc.DocumentElement);

            return doc;

        }

        /// <summary>
        /// The label is the first of Name, ShortName and ShortDescription accepted by
        /// GetFirstNotEmptyAndNotNullString. The description is appended in brackets only when it
        /// was not the chosen label and HasReadableContent accepts it, e.g. "a.txt (notes)".
        /// </summary>
        public override string ToString()
        {
            string res = MITEBEX_Utils.GetFirstNotEmptyAndNotNullString(Name, ShortName, ShortDescription);
            if (res != ShortDescription && ShortDescription.HasReadableContent())
            {
                res = res + " (" + ShortDescription + ")";
            }
            return res;

        }
    }
}
