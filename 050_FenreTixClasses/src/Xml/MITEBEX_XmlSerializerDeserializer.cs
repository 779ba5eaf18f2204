using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Xml;

using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Xml
{
    /// <summary>
    /// The serialization processor of the xml serializable classes: writes a value as a child
    /// element of a parent node and reads it back, optionally keeping the value's type name in
    /// the element's type attribute.
    /// </summary>
    public sealed class MITEBEX_XmlSerializerDeserializer : MITEBEX_IXmlSerializerDeserializer
    {
        private const string NULL_ATTRIBUTE_NAME = "isNull";
        private const string KEY_TAG_NAME = "key";
        private const string VALUE_TAG_NAME = "value";
        private const string ITEM_TAG_NAME = "item";

        private static readonly MITEBEX_XmlSerializerDeserializer _instance = new MITEBEX_XmlSerializerDeserializer();

        public static MITEBEX_XmlSerializerDeserializer Instance
        {
            get { return _instance; }
        }

        private MITEBEX_XmlSerializerDeserializer() { }

        public string TypeTagName
        {
            get { return "MITEBEX_TypeName"; }
        }

        #region Writing

        private static XmlDocument GetDocument(XmlNode parentNode)
        {
            return parentNode as XmlDocument ?? parentNode.OwnerDocument;
        }

        private XmlElement CreateChild(XmlNode parentNode, object ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode)
        {
            if (parentNode == null)
                throw new MITEBEX_ArgumentNullException(590, "parentNode", "Cannot serialize into a null parent node");
            if (!MITEBEX_Utils.HasReadableContent(tagName))
                throw new MITEBEX_ArgumentException(591, "Cannot serialize using an empty tag name", "tagName");

            XmlElement el = GetDocument(parentNode).CreateElement(tagName);
            parentNode.AppendChild(el);
            if (ogg == null)
            {
                el.SetAttribute(NULL_ATTRIBUTE_NAME, "true");
                return el;
            }
            switch (typeSerializationMode)
            {
                case MITEBEX_TypeSerializationMode.ClassName:
                    el.SetAttribute(TypeTagName, ogg.GetType().Name);
                    break;
                case MITEBEX_TypeSerializationMode.ClassFullName:
                    el.SetAttribute(TypeTagName, ogg.GetType().FullName);
                    break;
                case MITEBEX_TypeSerializationMode.ClassAssemblyQualifiedName:
                    el.SetAttribute(TypeTagName, ogg.GetType().AssemblyQualifiedName);
                    break;
            }
            return el;
        }

        private void WriteValue(XmlElement el, object ogg)
        {
            if (ogg == null) return;

            MITEBEX_IXmlSerializable xs = ogg as MITEBEX_IXmlSerializable;
            if (xs != null) { xs.SerializeIntoXmlNode(el); return; }

            XmlDocument dom = ogg as XmlDocument;
            if (dom != null)
            {
                if (dom.DocumentElement != null)
                    el.AppendChild(el.OwnerDocument.ImportNode(dom.DocumentElement, true));
                return;
            }
            XmlNode node = ogg as XmlNode;
            if (node != null) { el.AppendChild(el.OwnerDocument.ImportNode(node, true)); return; }

            Type t = ogg.GetType();
            if (ogg is string) { el.InnerText = (string)ogg; return; }
            if (ogg is byte[]) { el.InnerText = Convert.ToBase64String((byte[])ogg); return; }
            if (ogg is DateTime) { el.InnerText = ((DateTime)ogg).ToString("o", CultureInfo.InvariantCulture); return; }
            if (ogg is double) { el.InnerText = ((double)ogg).ToString("R", CultureInfo.InvariantCulture); return; }
            if (ogg is float) { el.InnerText = ((float)ogg).ToString("R", CultureInfo.InvariantCulture); return; }
            if (ogg is bool) { el.InnerText = ((bool)ogg) ? "true" : "false"; return; }
            if (ogg is Color) { el.InnerText = ColorTranslator.ToHtml((Color)ogg); return; }
            if (ogg is FileSystemInfo) { el.InnerText = ((FileSystemInfo)ogg).FullName; return; }
            if (t.IsEnum || ogg is Version || ogg is Guid || ogg is TimeSpan || ogg is char) { el.InnerText = ogg.ToString(); return; }
            if (ogg is IConvertible) { el.InnerText = Convert.ToString(ogg, CultureInfo.InvariantCulture); return; }

            if (t.IsGenericType && t.GetGenericTypeDefinition() == typeof(KeyValuePair<,>))
            {
                WriteChild(el, t.GetProperty("Key").GetValue(ogg, null), KEY_TAG_NAME);
                WriteChild(el, t.GetProperty("Value").GetValue(ogg, null), VALUE_TAG_NAME);
                return;
            }
            if (ogg is IEnumerable)
            {
                foreach (object item in (IEnumerable)ogg)
                    WriteChild(el, item, ITEM_TAG_NAME);
                return;
            }

            el.InnerText = TypeDescriptor.GetConverter(t).ConvertToInvariantString(ogg);
        }

        /// <summary>
        /// Nested values keep their type name, so that they can be read back into their own type.
        /// </summary>
        private void WriteChild(XmlNode parentNode, object ogg, string tagName)
        {
            MITEBEX_TypeSerializationMode mode = ogg == null || ogg is string || ogg.GetType().IsPrimitive
                ? MITEBEX_TypeSerializationMode.DontSerialize
                : MITEBEX_TypeSerializationMode.ClassAssemblyQualifiedName;
            WriteValue(CreateChild(parentNode, ogg, tagName, mode), ogg);
        }

        private XmlNode Serialize(XmlNode parentNode, object ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode)
        {
            XmlElement el = CreateChild(parentNode, ogg, tagName, typeSerializationMode);
            WriteValue(el, ogg);
            return el;
        }

        public XmlNode SerializeIntoXmlNode_StringList(XmlNode parentNode, List<string> ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode_BytesArray(XmlNode parentNode, byte[] ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode_String(XmlNode parentNode, string ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode_Int32(XmlNode parentNode, int ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode_Bool(XmlNode parentNode, bool ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode_Int64(XmlNode parentNode, long ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode_IXmlSerializable(XmlNode parentNode, MITEBEX_IXmlSerializable ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.ClassAssemblyQualifiedName)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode_Double(XmlNode parentNode, double ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode_Float(XmlNode parentNode, float ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode_Decimal(XmlNode parentNode, decimal ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode_Version(XmlNode parentNode, Version ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode_DateTime(XmlNode parentNode, DateTime ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode_Char(XmlNode parentNode, char ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode_EmbeddedXmlDocumentRoot(XmlNode parentNode, XmlDocument ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.DontSerialize)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode_Legacy<T>(XmlNode parentNode, T ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.ClassAssemblyQualifiedName)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        public XmlNode SerializeIntoXmlNode(XmlNode parentNode, object ogg, string tagName, MITEBEX_TypeSerializationMode typeSerializationMode = MITEBEX_TypeSerializationMode.ClassAssemblyQualifiedName)
        { return Serialize(parentNode, ogg, tagName, typeSerializationMode); }

        #endregion

        #region Reading

        /// <summary>
        /// The first child element of the parent with the given name (the document element when the parent is a document).
        /// </summary>
        private static XmlElement FindChild(XmlNode parentNode, string tagName)
        {
            if (parentNode == null) return null;
            foreach (XmlNode n in parentNode.ChildNodes)
                if (n is XmlElement && n.Name == tagName)
                    return (XmlElement)n;
            return null;
        }

        private Type ResolveType(XmlElement el, Type declared, object existing)
        {
            string typeName = el.GetAttribute(TypeTagName);
            if (MITEBEX_Utils.HasReadableContent(typeName))
            {
                Type t = Type.GetType(typeName, false);
                if (t == null && existing != null && (existing.GetType().Name == typeName || existing.GetType().FullName == typeName))
                    t = existing.GetType();
                if (t == null && (declared.Name == typeName || declared.FullName == typeName))
                    t = declared;
                if (t == null)
                    throw new MITEBEX_DeserializationException(592, "Unable to resolve the type '" + typeName + "' of the xml node '" + el.Name + "'");
                return t;
            }
            if ((declared.IsInterface || declared.IsAbstract || declared == typeof(object)) && existing != null)
                return existing.GetType();
            return declared;
        }

        private object ReadValue(Type declared, XmlElement el, object existing)
        {
            if (el.GetAttribute(NULL_ATTRIBUTE_NAME) == "true")
                return null;

            Type t = ResolveType(el, declared, existing);
            Type nullable = Nullable.GetUnderlyingType(t);
            if (nullable != null) t = nullable;
            string text = el.InnerText;

            if (typeof(MITEBEX_IXmlDeserializable).IsAssignableFrom(t))
            {
                MITEBEX_IXmlDeserializable target;
                if (existing != null && existing.GetType() == t)
                    target = (MITEBEX_IXmlDeserializable)existing;
                else
                    target = (MITEBEX_IXmlDeserializable)Activator.CreateInstance(t, true);
                target.FromXmlNode(el);
                return target;
            }
            if (t == typeof(string)) return text;
            if (t == typeof(XmlDocument))
            {
                XmlDocument dom = new XmlDocument();
                foreach (XmlNode n in el.ChildNodes)
                    if (n is XmlElement) { dom.AppendChild(dom.ImportNode(n, true)); break; }
                return dom;
            }
            if (typeof(XmlNode).IsAssignableFrom(t))
            {
                foreach (XmlNode n in el.ChildNodes)
                    if (n is XmlElement) return n;
                return null;
            }
            if (t == typeof(byte[])) return Convert.FromBase64String(text);
            if (t == typeof(DateTime)) return DateTime.Parse(text, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind);
            if (t == typeof(bool)) return MITEBEX_Utils.SafeCastToBool(text, false);
            if (t.IsEnum) return Enum.Parse(t, text.Trim(), true);
            if (t == typeof(Version)) return new Version(text.Trim());
            if (t == typeof(Guid)) return new Guid(text.Trim());
            if (t == typeof(TimeSpan)) return TimeSpan.Parse(text.Trim(), CultureInfo.InvariantCulture);
            if (t == typeof(Color)) return ColorTranslator.FromHtml(text.Trim());
            if (t == typeof(FileInfo)) return new FileInfo(text.Trim());
            if (t == typeof(DirectoryInfo)) return new DirectoryInfo(text.Trim());
            if (t == typeof(char)) return text.Length > 0 ? text[0] : '\0';
            if (typeof(IConvertible).IsAssignableFrom(t)) return Convert.ChangeType(text, t, CultureInfo.InvariantCulture);

            if (t.IsGenericType && t.GetGenericTypeDefinition() == typeof(KeyValuePair<,>))
            {
                Type[] args = t.GetGenericArguments();
                object oldKey = existing != null ? t.GetProperty("Key").GetValue(existing, null) : null;
                object oldValue = existing != null ? t.GetProperty("Value").GetValue(existing, null) : null;
                XmlElement keyEl = FindChild(el, KEY_TAG_NAME);
                XmlElement valueEl = FindChild(el, VALUE_TAG_NAME);
                object key = keyEl == null ? oldKey : ReadValue(args[0], keyEl, oldKey);
                object value = valueEl == null ? oldValue : ReadValue(args[1], valueEl, oldValue);
                return Activator.CreateInstance(t, key, value);
            }
            if (typeof(IList).IsAssignableFrom(t) && !t.IsArray)
            {
                IList list = (IList)Activator.CreateInstance(t, true);
                Type itemType = t.IsGenericType ? t.GetGenericArguments()[0] : typeof(object);
                foreach (XmlNode n in el.ChildNodes)
                    if (n is XmlElement) list.Add(ReadValue(itemType, (XmlElement)n, null));
                return list;
            }

            return TypeDescriptor.GetConverter(t).ConvertFromInvariantString(text);
        }

        private T ReadChild<T>(XmlNode parentNode, string tagName, T defVal, T existing)
        {
            XmlElement el = FindChild(parentNode, tagName);
            if (el == null) return defVal;
            try
            {
                object res = ReadValue(typeof(T), el, existing);
                return res == null ? default(T) : (T)res;
            }
            catch (MITEBEX_DeserializationException) { throw; }
            catch (Exception e)
            {
                throw new MITEBEX_DeserializationException(593, "Unable to deserialize the xml node '" + tagName + "' as " + typeof(T), e);
            }
        }

        public T FromParentXmlNode<T>(XmlNode nodoPadre, T ogg, string nomeTag)
        { return ReadChild(nodoPadre, nomeTag, ogg, ogg); }

        public T FromParentXmlNode<T>(XmlNode nodoPadre, T ogg, string nomeTag, T defval)
        { return ReadChild(nodoPadre, nomeTag, defval, ogg); }

        public T FromXmlNode<T>(XmlNode nodo, T ogg)
        {
            XmlElement el = nodo as XmlElement;
            if (el == null) return ogg;
            object res = ReadValue(typeof(T), el, ogg);
            return res == null ? default(T) : (T)res;
        }

        public byte[] FromParentXmlNode_BytesArray(XmlNode parentNode, string tagName, byte[] defVal)
        { return ReadChild(parentNode, tagName, defVal, null); }

        public List<string> FromParentXmlNode_StringList(XmlNode parentNode, string tagName, List<string> defVal)
        { return ReadChild(parentNode, tagName, defVal, null); }

        public string FromParentXmlNode_String(XmlNode parentNode, string tagName, string defVal)
        { return ReadChild(parentNode, tagName, defVal, null); }

        public int FromParentXmlNode_Int32(XmlNode parentNode, string tagName, int defVal)
        { return ReadChild(parentNode, tagName, defVal, defVal); }

        public double FromParentXmlNode_Double(XmlNode parentNode, string tagName, double defVal)
        { return ReadChild(parentNode, tagName, defVal, defVal); }

        public char FromParentXmlNode_Char(XmlNode parentNode, string tagName, char defVal)
        { return ReadChild(parentNode, tagName, defVal, defVal); }

        public float FromParentXmlNode_Float(XmlNode parentNode, string tagName, float defVal)
        { return ReadChild(parentNode, tagName, defVal, defVal); }

        public bool FromParentXmlNode_Bool(XmlNode parentNode, string tagName, bool defVal)
        { return ReadChild(parentNode, tagName, defVal, defVal); }

        public DateTime FromParentXmlNode_DateTime(XmlNode parentNode, string tagName, DateTime defVal)
        { return ReadChild(parentNode, tagName, defVal, defVal); }

        public Version FromParentXmlNode_Version(XmlNode parentNode, string tagName, Version defVal)
        { return ReadChild(parentNode, tagName, defVal, null); }

        public XmlDocument FromParentXmlNode_EmbeddedXmlDocumentRoot(XmlNode parentNode, string tagName, XmlDocument defVal)
        { return ReadChild(parentNode, tagName, defVal, null); }

        public T FromParentXmlNode_Legacy<T>(XmlNode parentNode, string tagName, T defVal)
        { return ReadChild(parentNode, tagName, defVal, defVal); }

        public T FromParentXmlNode_IXmlDeserializable<T>(XmlNode parentNode, string tagName, T defVal) where T : MITEBEX_IXmlDeserializable
        { return ReadChild(parentNode, tagName, defVal, defVal); }

        #endregion
    }
}
