/*
 * Records a generic event with a date, a code, short and long descriptions, a metadata container
 * and an extended property bag. Every external form goes through ToXmlNode and FromXmlNode, so
 * those two methods and SerializeIntoXmlNode define the format: the XML string, DOM and file,
 * binary ISerializable data and IXmlSerializable reads and writes. Serialization is delegated to
 * the singleton SerializationProcessor, which writes the object under the "event" tag. The _code
 * field initializer runs before any constructor body, so every event starts with a code built from
 * the current ticks. That code is replaced when a code is passed in, when Code is set, or when XML
 * is read.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using System.Xml.Schema;
using System.Runtime.Serialization;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Utils;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Codes;

namespace FenreTix.Classes.Events
{
    /// <summary>
    /// Generic event class.
    /// </summary>
    /// <remarks>Use this when you want to record an event without worrying about its nature.</remarks>
    public class MITEBEX_Event : EventArgs, MITEBEX_IEvent
    {
        #region Constructor & Destructor

        /// <summary>
        /// Creates a new empty event object
        /// </summary>
        public MITEBEX_Event()
        {
            // The date comes from GetNewUniqueDateTime, not DateTime.Now, so that each new event
            // gets its own value.
            ShortDescription = string.Empty;
            MetaData = new MITEBEX_XmlSerializableContainer();
            ActionDate = MITEBEX_Utils.GetNewUniqueDateTime();
            Description = string.Empty;
        }

        /// <summary>
        /// Creates a new event object with the given code
        /// </summary>
        public MITEBEX_Event(MITEBEX_ICode c)
            : this()
        {
            // A null code gives an empty code rather than keeping the ticks default. Otherwise the
            // event stores a new MITEBEX_StringCode built from c.Value.
            if (c == null)
                _code = new MITEBEX_StringCode(string.Empty);
            else
                _code = new MITEBEX_StringCode(c.Value);
        }

        /// <summary>
        /// Creates a new event object setting ShortDescription and Description
        /// </summary>
        public MITEBEX_Event(string sd, string d) : this()
        {
            // Both texts are set after this() has already set the defaults.
            ShortDescription = sd.SafeCastToString();
            Description = d.SafeCastToString();
        }

        /// <summary>
        /// Initializes a new instance from serialized data
        /// </summary>
        protected MITEBEX_Event(SerializationInfo info, StreamingContext context)
        {
            // This constructor does not chain to this(), so it repeats those defaults here. Any
            // value the stored XML does not overwrite then starts from the same state as a new
            // event.
            ShortDescription = string.Empty;
            MetaData = new MITEBEX_XmlSerializableContainer();
            ActionDate = MITEBEX_Utils.GetNewUniqueDateTime();
            Description = string.Empty;

            // The key "xmlNodeString" must match the key written by GetObjectData.
            String nodeString = info.GetString("xmlNodeString");
            FromXmlString(nodeString, MITEBEX_EncodingXml.Auto);
        }

        #endregion

        #region Field "const" private

        private const string _dateTagName = "date";
        private const string _descriptionTagName = "desc";
        private const string _shortDescriptionTagName = "shDesc";
        private const string _toStringSeparator = " | ";
        private const string _xmlMetaDataTagName = "xmlMD";
        private const string _extendedPropertiesTagName = "extendedProperties";
        private const string _codeTagName = "codeString";

        #endregion

        #region Field private

        /// <summary>
        /// The event extended properties. DO NOT ACCESS DIRECTLY
        /// </summary>
        private MITEBEX_XmlSerializablePropertyBag _extendedProperties = new MITEBEX_XmlSerializablePropertyBag();
        /// <summary>
        /// This default code is built from the current ticks string. It is protected, so derived
        /// events can replace it directly.
        /// </summary>
        protected MITEBEX_StringCode _code = new MITEBEX_StringCode(DateTime.Now.Ticks.ToString());


        #region IXMlSerializableDesserializable Members


        public string XmlNodeTagName
        {
            get { return "event"; }
        }

        public MITEBEX_IXmlSerializerDeserializer SerializationProcessor
        {
            // Every event uses the same shared serializer instance.
            get { return MITEBEX_XmlSerializerDeserializer.Instance; }
        }

        #endregion
        #endregion

        #region Properties public

        [Category("General")]
        [Description("ActionDate and time of the event firing")]
        [DisplayName("Event date")]
        [ParenthesizePropertyName(true)]
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.Bidirectional, MITEBEX_KeyType.Secondary)]
        public DateTime ActionDate { get; private set; }


        [MITEBEX_DataInterfaceField(MITEBEX_Direction.Pull, MITEBEX_KeyType.None)]
        public MITEBEX_ICode Code
        {
            get
            {
                return _code;
            }
            set
            {
                if (value == null)
                {
                    throw new MITEBEX_ArgumentNullException(124278L, "value", "Cannot set a null code");
                }
                // Any MITEBEX_ICode implementation is turned into a MITEBEX_StringCode built from
                // its Value, so _code always holds a string code.
                _code = new MITEBEX_StringCode(value.Value.SafeCastToString());
            }
        }

        /// <summary>
        /// MetaData for this class
        /// </summary>
        public MITEBEX_IXmlSerializableContainer MetaData { get; private set; }

        public MITEBEX_IXmlSerializablePropertyBag ExtendedProperties
        {
            get { return _extendedProperties; }
        }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.Pull, MITEBEX_KeyType.Secondary)]
        [DisplayName("Short Description")]
        [Category("General")]
        [Description("Event short description")]
        [ParenthesizePropertyName(true)]
        public string ShortDescription { get; set; }
        [Category("General")]
        [ParenthesizePropertyName(true)]
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.Pull, MITEBEX_KeyType.Secondary)]
        [DisplayName("Description")]
        [Description("Event description")]
        public string Description { get; set; }
        #endregion

        #region Methods public

        #region IXmlSerializableDesserializable Members


        #region IXmlSerializable Members

        /// <summary>
        /// Serializza in una stringa di  XML
        /// </summary>
        /// <returns>La stringa serializzata</returns>
        public string ToXmlString(MITEBEX_EncodingXml encoding)
        {
            // The node is wrapped in a DOM, and its outer XML is then re-encoded with the
            // requested encoding.
            String xmlString = MITEBEX_UtilsXml.WrapNodeIntoDom(ToXmlNode()).OuterXml;
            return MITEBEX_UtilsXml.GetEncodedXmlDom(xmlString, true, encoding);
        }

        public XmlDocument ToXmlDom()
        {
            return MITEBEX_UtilsXml.WrapNodeIntoDom(ToXmlNode());
        }

        public virtual XmlNode ToXmlNode()
        {
            // The returned element belongs to this new document. ToXmlFile depends on that,
            // because it saves through OwnerDocument.
            XmlDocument dom = new XmlDocument();
            SerializationProcessor.SerializeIntoXmlNode(dom, this, XmlNodeTagName);
            return dom.DocumentElement;
        }

        public virtual void SerializeIntoXmlNode(XmlNode parentNode)
        {
            // FromXmlNode finds these children by tag name, so the tag constants must stay the
            // same for both directions to match.
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, ShortDescription, _shortDescriptionTagName);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, Description, _descriptionTagName);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, ActionDate, _dateTagName);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _code, _codeTagName);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, MetaData, _xmlMetaDataTagName);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _extendedProperties, _extendedPropertiesTagName);
        }

        /// <summary>
        /// Save Xml document on file
        /// This is an auxiliary construct. For general-purpose serialization use MITEBEX_XmlSerialization
        /// </summary>
        /// <param name="nomeFile">No note: eccezioni da FileSystem</param>
        public virtual void ToXmlFile(String nomeFile)
        {
            // Exceptions from the file system reach the caller.
            ToXmlNode().OwnerDocument.Save(nomeFile);
        }


        public void FromXmlDom(XmlDocument dom)
        {
            if (dom == null)
            {
                throw new MITEBEX_ArgumentNullException(818L, "dom", "Cannot deserialize from a null DOM");
            }
            // Only the root element is deserialized.
            FromXmlNode(dom.DocumentElement);
        }

        /// <summary>
        /// Deserializza l'oggetto dalla rappresentazione XmlNode
        /// </summary>
        /// <param name="nodo">XmlNode source</param>
        public virtual void FromXmlNode(XmlNode nodo)
        {
            if (nodo == null)
            {
                throw new MITEBEX_ArgumentNullException(819L, "nodo", "Unable to deserialize because the given xml node is null");
            }
            // If a tag is absent, ShortDescription falls back to string.Empty and ActionDate to
            // DateTime.Now. Description and the code use the serializer's overload that takes no
            // explicit default.
            ShortDescription = SerializationProcessor.FromParentXmlNode<string>(nodo, ShortDescription, _shortDescriptionTagName, string.Empty);
            Description = SerializationProcessor.FromParentXmlNode<string>(nodo, Description, _descriptionTagName);
            ActionDate = SerializationProcessor.FromParentXmlNode(nodo, ActionDate, _dateTagName, DateTime.Now);
            _code = SerializationProcessor.FromParentXmlNode<MITEBEX_StringCode>(nodo, _code, _codeTagName);
            
            // The metadata container and the property bag are both replaced by the deserialized
            // instances, not filled in place.
            MetaData = SerializationProcessor.FromParentXmlNode(nodo, MetaData, _xmlMetaDataTagName);
            _extendedProperties = SerializationProcessor.FromParentXmlNode(nodo, _extendedProperties, _extendedPropertiesTagName);
        }

        /// <summary>
        /// Deserializzazione da Xml string
        /// </summary>
        /// <param name="xml">La stringa xml</param>
        /// <param name="e">La codifica Xml della stringa</param>
        public virtual void FromXmlString(String xml, MITEBEX_EncodingXml e)
        {
            FromXmlNode(MITEBEX_UtilsXml.GetDocumentElement(xml, e));
        }
        /// <summary>
        /// Deserializzazione da file Xml
        /// </summary>
        /// <param name="nomeFile">Il path del file</param>
        public virtual void FromXmlFile(String nomeFile)
        {
            FromXmlNode(MITEBEX_UtilsXml.GetDocumentElementFromFile(nomeFile));
        }

        #endregion

        #endregion

        #endregion

        #region Object overrides

        /// <summary>
        /// Display string for objects
        /// </summary>
        /// <returns>Simple string, suitable for a textbox or on the property grid</returns>
        public override string ToString()
        {
            // Parts are joined with " | ": the date in "u" universal sortable format, then the
            // code wrapped as " (code)", then each description that has readable content, then the
            // property count when the bag is not empty. For a code ABC and a short description
            // Start, the text after the date reads " |  (ABC) | Start".
            List<string> list = new List<string>();
            list.Add(ActionDate.ToString("u"));
            StringBuilder b;
            if (Code != null)
            {
                b = new StringBuilder();
                b.Append(" ("); b.Append(Code); b.Append(")");
                list.Add(b.ToString());
            }
            if (ShortDescription.HasReadableContent())
                list.Add(ShortDescription);

            if (Description.HasReadableContent())
                list.Add(Description);
            if (_extendedProperties != null && _extendedProperties.Count > 0)
                list.Add("Extended properties = " + _extendedProperties.Count.ToString());

            return list.GetCSV(_toStringSeparator);
        }

        #endregion

        #region IFromInstance<MITEBEX_Event> Members

        /// <summary>
        /// obj and obj.Code must not be null. The extended properties are loaded into this event's
        /// existing bag through Initialize. MetaData takes the same container reference that obj
        /// holds.
        /// </summary>
        public virtual void FromInstance(MITEBEX_IEvent obj)
        {
            ActionDate = obj.ActionDate;
            _code = new MITEBEX_StringCode(obj.Code.Value);
            Description = obj.Description;
            
            _extendedProperties.Initialize(obj.ExtendedProperties, null);
            ShortDescription = obj.ShortDescription;
            MetaData = obj.MetaData;
        }

        #endregion

        #region ISerializable Members

        [System.Security.SecurityCritical]
        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            // The whole event is stored as a single XML string, which the protected serialization
            // constructor reads back.
            XmlNode node = ToXmlNode();
            string   nodeString = node.OuterXml;
            info.AddValue("xmlNodeString", nodeString);
        }

        #endregion

        #region IXmlSerializable Members

        public XmlSchema GetSchema()
        {
            // No schema is supplied.
            return null;
        }

        public void ReadXml(XmlReader reader)
        {
            // ReadInnerXml returns the markup inside the current element and moves the reader past
            // it. That markup is then parsed with the encoding detected automatically.
            string xmlRaw = reader.ReadInnerXml();
            FromXmlString(xmlRaw, MITEBEX_EncodingXml.Auto);
        }

        public void WriteXml(XmlWriter writer)
        {
            // WriteNode on the node's navigator writes the complete "event" element. Passing false
            // means default attributes are not copied.
            XmlNode node = ToXmlNode();
            writer.WriteNode(node.CreateNavigator(), false);
        }

        #endregion

    }
}
