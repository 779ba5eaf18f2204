/*
 * Holds a code that identifies a notification target, plus an optional value object supplied at
 * construction. Only the code is written to and read from XML, under the child tag code, so the
 * value is not kept across a serialization round trip. Equality by operator or Equals compares the
 * codes, and ToString returns the code's text, which is what rules use for their source and
 * destination strings.
 */
using System;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Utils;
using System.Xml;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Codes;

namespace FenreTix.Classes.DesignPatterns.Observer
{
    public sealed class MITEBEX_ObserverNotificationTarget : MITEBEX_XmlSerializableDeserializable, MITEBEX_IObserverNotificationTarget
    {
        const string _keyTagName = "code";
        /// <summary>
        /// The empty default is overwritten by the constructor through the Code setter, so a null
        /// targetKey leaves this null.
        /// </summary>
        private MITEBEX_ICode _key = new MITEBEX_StringCode(string.Empty);
        /// <summary>
        /// Set only by the constructor and exposed read-only through Value; never serialized.
        /// </summary>
        private object _value;

        public MITEBEX_ObserverNotificationTarget(MITEBEX_ICode targetKey, object targetValue)
        {
            Code = targetKey;
            _value = targetValue;
        }

        public MITEBEX_ICode Code
        {
            get { return _key; }
            set { _key = value; }
        }

        public override void SerializeIntoXmlNode(System.Xml.XmlNode parentNode)
        {

            try
            {
                base.SerializeIntoXmlNode(parentNode);
                // Writes the base part first, then the code under the code tag.
                SerializationProcessor.SerializeIntoXmlNode(parentNode, _key, _keyTagName);
            }
            catch (Exception ex)
            {
                throw new MITEBEX_SerializationException(1102, "Unable to serialize the MITEBEX_ObserverNotificationTarget", ex);
            }
        }

        public override void FromXmlNode(System.Xml.XmlNode nodo)
        {
            if (nodo == null)
                throw new MITEBEX_ArgumentNullException(933, "nodo", "Unable to deserialize the MITEBEX_ObserverNotificationTarget because the given xml node is null");

            try
            {
                // The key is reassigned from the result, with the current code passed in; any
                // failure is wrapped below.
                _key = SerializationProcessor.FromParentXmlNode<MITEBEX_ICode>(nodo, _key, _keyTagName);
            }
            catch (Exception ex)
            {
                throw new MITEBEX_DeserializationException(1138, "Unable to deserialize the MITEBEX_ObserverNotificationTarget", ex);
            }
        }

        public static bool operator !=(MITEBEX_ObserverNotificationTarget l1, MITEBEX_ObserverNotificationTarget l2)
        {
            return !(l1 == l2);
        }

        public static bool operator ==(MITEBEX_ObserverNotificationTarget l1, MITEBEX_ObserverNotificationTarget l2)
        {
            if (object.ReferenceEquals(l1, l2))
            {
                return true;
            }

            if (((object)l1 == null) || ((object)l2 == null))
            {
                return false;
            }

            // object.Equals treats two null codes as equal, one null as unequal, and otherwise
            // defers to the code's own Equals.
            return object.Equals(l1.Code, l2.Code);
        }

        public override bool Equals(object obj)
        {
            if (obj == null) return false;

            MITEBEX_ObserverNotificationTarget val = obj as MITEBEX_ObserverNotificationTarget;
            if ((object)val == null)
            {
                return false;
            }
            return
                object.Equals(this.Code, val.Code);
        }
        public override string ToString()
        {
            return Code.Value;
        }
        public override int GetHashCode()
        {
            // The hash is taken from the code converted to a string through
            // MITEBEX_Utils.SafeCastToString.
            return MITEBEX_Utils.SafeCastToString(_key).GetHashCode();
        }
        public  object Value
        {
            get
            {
                return _value;
            }
        }
     }
}
