/*
 * Keeps one compiled regular expression as a notification filter and answers whether a given text
 * matches it. Both constructors, Initialize and FromXmlNode replace the same cached Regex field.
 * Value, IsMatch, ToString, equality and hashing therefore always reflect the last pattern set.
 * SerializeIntoXmlNode writes the pattern text under a fixed child tag, and FromXmlNode reads it
 * back from that tag. Two filters are equal when their pattern strings are identical.
 */
using System;
using System.Xml;
using System.Text.RegularExpressions;

using FenreTix.Classes.Xml;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;
using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.DesignPatterns.Observer
{
    /// <summary>
    /// This class is a wrapper for a Regular expression that is used inside an Observer notification to filter specific strings
    /// To increase performances, this class caches also the object of the regular expression class and use it for incapsulate the actual regex string
    /// </summary>
    public sealed class MITEBEX_ObserverNotificationFilter : MITEBEX_XmlSerializableDeserializable, MITEBEX_IHasValue<string>, MITEBEX_IIsMatch<string>, MITEBEX_Initialize<string>
    {
        /// <summary>
        /// Both writing and reading use this tag, so renaming it means the pattern is no longer
        /// found under the tag it was saved with.
        /// </summary>
        private const string _regeexFilterTagName = "regExFilter";

        private Regex _regeexFilter; // RegEx expression

        /// <summary>
        /// Default Constructor: it sets the Regex to an empty string
        /// </summary>
        public MITEBEX_ObserverNotificationFilter()
        {
            // An empty pattern matches at position 0 of any string, so a default filter accepts
            // every non-null input.
            _regeexFilter = new Regex(string.Empty);
        }

        /// <summary>
        /// Constructor:It sets the Regex to the given string
        /// </summary>
        public MITEBEX_ObserverNotificationFilter(string val)
        {
            // An invalid pattern makes the Regex constructor throw here, so no filter is created.
            _regeexFilter = new Regex(MITEBEX_Utils.SafeCastToString(val));
        }

        /// <summary>
        ///	Serializes the class into a new xmlnode that is a child of the given parent
        /// </summary>
        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            try
            {
                // The base class writes its part first. Any failure, including one from the base,
                // is wrapped in a serialization exception with code 1100.
                base.SerializeIntoXmlNode(parentNode);

                // Value is the pattern text as it was given, so reading it back rebuilds the same
                // expression.
                SerializationProcessor.SerializeIntoXmlNode_String(parentNode, Value, _regeexFilterTagName, MITEBEX_TypeSerializationMode.ByData);
            }
            catch (Exception ex)
            {
                throw new MITEBEX_SerializationException(1100L, "Unable to serialize the Notifications Subsystem", ex);
            }
        }

        /// <summary>
        ///	Deserializes the class from the given xmlnode
        /// </summary>
        public override void FromXmlNode(XmlNode nodo)
        {
            // This check is outside the try block, so callers get an argument exception rather
            // than a wrapped deserialization error.
            if (nodo == null)
            {
                throw new MITEBEX_ArgumentNullException(926L, "nodo", "Unable to deserialize the Notification Rule because the given xml node is null");
            }

            try
            {
                string regExStr = String.Empty;
                regExStr = SerializationProcessor.FromParentXmlNode<string>(nodo, regExStr, _regeexFilterTagName);

                // The field is replaced only after the pattern is read and compiles. If the stored
                // pattern is invalid, the exception is wrapped and the previous filter stays.
                _regeexFilter = new Regex(regExStr);
            }
            catch (Exception ex)
            {
                throw new MITEBEX_DeserializationException(1136L, "Unable to deserialize the Notification Rule", ex);
            }
        }

        /// <summary>
        /// Returns the string value of the cached RegEx
        /// </summary>
        public string Value
        {
            // Regex.ToString returns the pattern string that was passed to the constructor.
            get{ return _regeexFilter.ToString(); }
        }

        /// <summary>
        /// Returns the cached RegEx object
        /// </summary>
        public Regex RegexValue
        {
            get{ return _regeexFilter; }
        }

        /// <summary>
        ///	returns a boolean that says if the given string was a match for this regular expression
        /// </summary>
        public bool IsMatch(string v)
        {
            // Unanchored patterns match anywhere in the text. For example, "err" matches "server
            // error". A null argument makes Regex throw.
            return _regeexFilter.IsMatch(v);
        }

        /// <summary>
        ///	The given RegEx (stored as string) will be set as the cached RegEx object
        /// </summary>
        public void Initialize(string value, MITEBEX_IIdentityProfile identity)
        {
            // An invalid pattern throws before the assignment, so the old expression is kept.
            _regeexFilter = new Regex(value);
        }

        /// <summary>
        /// != operator overloading
        /// </summary>
        public static bool operator != (MITEBEX_ObserverNotificationFilter l1, MITEBEX_ObserverNotificationFilter l2)
        {
            // Return true if the fields don't match:
            return !(l1 == l2);
        }

        /// <summary>
        /// == operator overloading
        /// </summary>
        public static bool operator == (MITEBEX_ObserverNotificationFilter l1, MITEBEX_ObserverNotificationFilter l2)
        {
            // Return true if the fields match:
            if (ReferenceEquals(l1, l2)) return true;
            // Both-null was already handled by the reference check, so a single null here means
            // the filters differ.
            if (ReferenceEquals(l1, null) || ReferenceEquals(l2, null)) return false;

            // This compares pattern text ordinally. "a+" and "aa*" count as different filters even
            // though they match the same strings.
            return (l1.Value == l2.Value);
        }

        /// <summary>
        /// Ovverriding of Equals method
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj == null) return false;

            MITEBEX_ObserverNotificationFilter p = obj as MITEBEX_ObserverNotificationFilter;

            // The as cast gives null for any other type, so objects of other types are never
            // equal. This agrees with the == operator.
            return (p != null) && (this.Value == p.Value);
        }

        /// <summary>
        /// Ovverriding of ToString method
        /// </summary>
        public override string ToString()
        {
            return Value;
        }

        /// <summary>
        /// Ovveriding of GetHashCode method
        /// </summary>
        public override int GetHashCode()
        {
            // The hash is built from the pattern text, so filters that are equal by Value always
            // get the same hash code.
            return MITEBEX_Utils.SafeCastToString(Value).GetHashCode();
        }
    }
}
