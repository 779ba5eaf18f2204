/*
 * Defines a rule that links a source target to a destination target through an event filter, and
 * writes it to and reads it from XML under the child tags sourceTarget, destinationTarget and
 * filter. Every constructor fills all three fields: the target-based ones reject null arguments,
 * while the parameterless and code-based ones build targets with a null value from the given
 * codes. Matching a notification compares its source code with this rule's source code and then
 * hands the notification's event code to the filter. Rule-to-rule comparison by operator, Equals
 * or IsMatch uses the source code, destination code and filter value, while IsMatchBySourceTarget
 * uses only the source code.
 */
using System;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Utils;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.MetaData;

namespace FenreTix.Classes.DesignPatterns.Observer
{
    public sealed class MITEBEX_ObserverNotificationRule : MITEBEX_XmlSerializableDeserializable
    {
        /// <summary>
        /// Child element names under which the three parts are written and then looked up again
        /// when reading, so renaming one stops XML written under the old name from being found.
        /// </summary>
        const string _sourceTargetTagName = "sourceTarget";
        const string _destinationTargetTagName = "destinationTarget";
        const string _filterTagName = "filter";
        /// <summary>
        /// Replaced only through the property setters or FromXmlNode after construction.
        /// </summary>
        private MITEBEX_IObserverNotificationTarget _sourceTarget, _destinationTarget;
        private MITEBEX_ObserverNotificationFilter _filter;

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.OutIn, MITEBEX_KeyType.None)]
        public MITEBEX_IObserverNotificationTarget DestinationTarget
        {
            get { return _destinationTarget; }
            set { _destinationTarget = value; }
        }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.OutIn, MITEBEX_KeyType.None)]
        public string DestinationTargetString
        {
            // For a MITEBEX_ObserverNotificationTarget this is its code value, since that class
            // returns Code.Value from ToString.
            get { return DestinationTarget.ToString() ; }
        }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.OutOnly, MITEBEX_KeyType.None)]
        public string DestinationTargetCodeString
        {
            // Yields null when either the target or its code is null; the equality members compare
            // these strings, so two rules with null codes count as equal on this part.
            get { return DestinationTarget != null && DestinationTarget.Code != null ? DestinationTarget.Code.Value : null; }
        }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.OutIn, MITEBEX_KeyType.None)]
        public MITEBEX_ObserverNotificationFilter Filter
        {
            get { return _filter; }
            set { _filter = value; }
        }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.OutIn, MITEBEX_KeyType.None)]
        public string FilterString
        {
            get { return Filter.ToString(); }
        }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.OutOnly, MITEBEX_KeyType.None)]
        public string FilterValue
        {
            // Null when no filter is set, which compares equal to another rule's null filter
            // value.
            get { return Filter == null ? null : Filter.Value; }
        }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.OutIn, MITEBEX_KeyType.None)]
        public MITEBEX_IObserverNotificationTarget SourceTarget
        {
            get { return _sourceTarget; }
            set { _sourceTarget = value; }
        }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.OutOnly, MITEBEX_KeyType.None)]
        public string SourceTargetCodeString
        {
            get { return SourceTarget != null && SourceTarget.Code != null ? SourceTarget.Code.Value : null ; }
        }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.OutIn, MITEBEX_KeyType.None)]
        public string SourceTargetString
        {
            get { return SourceTarget.ToString(); }
        }

        /// <summary>
        /// Targets get empty string codes and no value, and the filter gets empty text, so the code
        /// strings start as empty strings rather than null.
        /// </summary>
        public MITEBEX_ObserverNotificationRule()
        {
            //We shouldn't have a null for any of these...
            _sourceTarget = new MITEBEX_ObserverNotificationTarget(new MITEBEX_StringCode(string.Empty), null);
            _destinationTarget = new MITEBEX_ObserverNotificationTarget(new MITEBEX_StringCode(string.Empty), null);
            _filter = new MITEBEX_ObserverNotificationFilter(string.Empty);
        }

        /// <summary>
        /// The filter falls back to one built from empty text.
        /// </summary>
        public MITEBEX_ObserverNotificationRule(MITEBEX_ObserverNotificationTarget src, MITEBEX_ObserverNotificationTarget dst)
        {
            if (src == null)
                throw new MITEBEX_ArgumentNullException(927, "src", "Cannot allocate a MITEBEX_ObserverNotificationRule without a valid source target");
            if (dst == null)
                throw new MITEBEX_ArgumentNullException(928, "dst", "Cannot allocate a MITEBEX_ObserverNotificationRule without a valid destination target");
            _sourceTarget = src;
            _destinationTarget = dst;
            _filter = new MITEBEX_ObserverNotificationFilter(string.Empty);
        }

        public MITEBEX_ObserverNotificationRule(MITEBEX_ObserverNotificationTarget src, MITEBEX_ObserverNotificationTarget dst, MITEBEX_ObserverNotificationFilter f)
        {
            if (src == null)
                throw new MITEBEX_ArgumentNullException(929, "src", "Cannot allocate a MITEBEX_ObserverNotificationRule without a valid source target");
            if (dst == null)
                throw new MITEBEX_ArgumentNullException(930, "dst", "Cannot allocate a MITEBEX_ObserverNotificationRule without a valid destination target");
            if (f == null)
                throw new MITEBEX_ArgumentNullException(931, "f", "Cannot allocate a MITEBEX_ObserverNotificationRule without a valid filter");
            _sourceTarget = src;
            _destinationTarget = dst;
            _filter = f;
        }

        /// <summary>
        /// The codes and filter text are passed through as given, with each target's value left
        /// null.
        /// </summary>
        public MITEBEX_ObserverNotificationRule(MITEBEX_ICode sourceTargetCodeString, MITEBEX_ICode destinationTargetCodeString, string filter)
        {
            _sourceTarget = new MITEBEX_ObserverNotificationTarget(sourceTargetCodeString, null);
            _destinationTarget = new MITEBEX_ObserverNotificationTarget(destinationTargetCodeString, null);
            _filter = new MITEBEX_ObserverNotificationFilter(filter);
        }

        public override void SerializeIntoXmlNode(System.Xml.XmlNode parentNode)
        {

            try
            {
                // The base part is written first, then the three children in a fixed order under
                // their tag names.
                base.SerializeIntoXmlNode(parentNode);
                SerializationProcessor.SerializeIntoXmlNode(parentNode, _sourceTarget, _sourceTargetTagName);
                SerializationProcessor.SerializeIntoXmlNode(parentNode, _destinationTarget, _destinationTargetTagName);
                SerializationProcessor.SerializeIntoXmlNode(parentNode, _filter, _filterTagName);
            }
            catch (Exception ex)
            {
                // Any failure in the four steps is wrapped, with the original exception kept as
                // the inner exception.
                throw new MITEBEX_SerializationException(1101, "Unable to serialize the Notifications Subsystem", ex);
            }
        }

        public override void FromXmlNode(System.Xml.XmlNode nodo)
        {
            if (nodo == null)
                throw new MITEBEX_ArgumentNullException(932, "nodo", "Unable to deserialize the Notification Rule because the given xml node is null");

            try
            {
                // Each field is reassigned from the call's result, with its current instance
                // passed in; any failure is wrapped in the deserialization exception below.
                _sourceTarget = SerializationProcessor.FromParentXmlNode<MITEBEX_IObserverNotificationTarget>(nodo, _sourceTarget, _sourceTargetTagName);
                _destinationTarget = SerializationProcessor.FromParentXmlNode<MITEBEX_IObserverNotificationTarget>(nodo, _destinationTarget, _destinationTargetTagName);
                _filter = SerializationProcessor.FromParentXmlNode<MITEBEX_ObserverNotificationFilter>(nodo, _filter, _filterTagName, new MITEBEX_ObserverNotificationFilter(string.Empty));
            }
            catch (Exception ex)
            {
                throw new MITEBEX_DeserializationException(1137, "Unable to deserialize the Notification Rule", ex);
            }
        }

        public bool IsMatch(MITEBEX_IObserverNotification val)
        {
            if (val == null) return false;

            // String equality here is by value, so a default-built rule with an empty source code
            // matches only notifications whose source code is also empty.
            if (SourceTargetCodeString != val.SourceTarget.Code.Value)
                return false;
            // The event code text is handed to the filter, whose own IsMatch decides whether this
            // event is covered.
            if (Filter.IsMatch(val.Event.Code.Value) == false)
                return false;
            return true;
        }

        public bool IsMatch(MITEBEX_ObserverNotificationRule val)
        {
            if (val == null) return false;

            // Compares the same three parts as operator == and Equals, so an equal rule always
            // matches here too.
            if (SourceTargetCodeString != val.SourceTargetCodeString)
                return false;
            if (DestinationTargetCodeString != val.DestinationTargetCodeString)
                return false;
            if (FilterValue != val.FilterValue)
                return false;
            return true;
        }

        /// <summary>
        /// Used to assert if 2 Rules are for the same Source
        /// </summary>
        public bool IsMatchBySourceTarget(MITEBEX_ObserverNotificationRule val)
        {
            if (val == null) return false;

            if (SourceTargetCodeString != val.SourceTargetCodeString)
                return false;
            return true;
        }

        public static bool operator !=(MITEBEX_ObserverNotificationRule l1, MITEBEX_ObserverNotificationRule l2)
        {
            return !(l1 == l2);
        }

        public static bool operator ==(MITEBEX_ObserverNotificationRule l1, MITEBEX_ObserverNotificationRule l2)
        {
            // The reference check covers two nulls, and the later casts to object keep the null
            // test from calling this operator again.
            if (object.ReferenceEquals(l1, l2))
            {
                return true;
            }

            if (((object)l1 == null) || ((object)l2 == null))
            {
                return false;
            }

            return l1.SourceTargetCodeString == l2.SourceTargetCodeString
                && l1.DestinationTargetCodeString == l2.DestinationTargetCodeString
                && l1.FilterValue == l2.FilterValue;
        }

        public override bool Equals(object obj)
        {
            if (obj == null) return false;

            // The as cast yields null for any other type, so a non-rule object is never equal.
            MITEBEX_ObserverNotificationRule val = obj as MITEBEX_ObserverNotificationRule;
            if ((object)val == null)
            {
                return false;
            }
            return
                this.SourceTargetCodeString == val.SourceTargetCodeString &&
                this.DestinationTargetCodeString == val.DestinationTargetCodeString &&
                this.FilterValue == val.FilterValue;
        }
        public override string ToString()
        {
            return FriendlyDescription;
        }
        public override int GetHashCode()
        {
            // The hash comes from the FriendlyDescription text, built from the filter, source and
            // destination strings.
            return MITEBEX_Utils.SafeCastToString(this.ToString()).GetHashCode();
        }
        public string FriendlyDescription
        {
            get
            {
                // string.Format calls ToString on each part and writes a null part as an empty
                // string.
                return string.Format("Notification rule for event '{0}' executed on '{1}' notified to '{2}'", this.Filter, this.SourceTarget, this.DestinationTarget);
            }
        }
    }
}
