/*
 * Subscribes to notification generators and routes each notification they raise. A notification
 * whose identity has an ignored username or role is dropped; otherwise it is matched against the
 * rule list, and every registered dispatcher gets one event for each matching rule. The service is
 * itself a dispatcher: DispatchNotification rebuilds the notification with the rule's destination
 * as target and sends it through the same filtering and matching again. The rules, the three
 * provider keys and both ignore lists are written to and read from XML.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DesignPatterns.Observer;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Notifications
{
    public class MITEBEX_NotificationsService
        : MITEBEX_Service,
          MITEBEX_IObserverNotificationDispatcher,
          MITEBEX_IFind<MITEBEX_ObserverNotificationRulesList, MITEBEX_IObserverNotification>
    {
        /// <summary>
        /// Used here for debug tracing of each routing decision.
        /// </summary>
        private static readonly ILog _log = LogManager.GetLogger(typeof (MITEBEX_NotificationsService));

        /// <summary>
        /// Child element names shared by SerializeIntoXmlNode and FromXmlNode; both methods must
        /// use the same names or saved settings will not load back.
        /// </summary>
        private const string _rulesTagName = "rules";
        private const string _sourceTargetsProviderKeyTagName = "sourceTargetsProviderKey";
        private const string _destinationTargetsProviderKeyTagName = "destinationTargetsProviderKey";
        private const string _filtersProviderKeyTagName = "filtersProviderKey";
        private const string _ignoredUsernamesTagName = "ignoredUsernames";
        private const string _ignoredRolesTagName = "ignoredRoles";

        /// <summary>
        /// Not readonly because FromXmlNode replaces the whole list with the deserialized one.
        /// </summary>
        private MITEBEX_ObserverNotificationRulesList _rules = new MITEBEX_ObserverNotificationRulesList();

        /// <summary>
        /// Generators this service has subscribed to; StartObserving and StopObserving check it so
        /// that each generator is subscribed once.
        /// </summary>
        private readonly List<MITEBEX_IObserverNotificationGenerator> _observedObjects = new List<MITEBEX_IObserverNotificationGenerator>();
        /// <summary>
        /// Every dispatcher in this list is called once for each rule that matches a notification.
        /// </summary>
        private readonly List<MITEBEX_IObserverNotificationDispatcher> _dispatchers = new List<MITEBEX_IObserverNotificationDispatcher>();

        /// <summary>
        /// The provider keys are only stored and serialized by this class; nothing in it reads them
        /// for routing.
        /// </summary>
        private string _sourceTargetsProviderKey = string.Empty;
        private string _destinationTargetsProviderKey = string.Empty;
        private string _filtersProviderKey = string.Empty;

        /// <summary>
        /// Matched by exact string through Contains against the identity's username and roles.
        /// </summary>
        private MITEBEX_XmlSerializableStringList _ignoredUsernames = new MITEBEX_XmlSerializableStringList();
        private MITEBEX_XmlSerializableStringList _ignoredRoles = new MITEBEX_XmlSerializableStringList();

        public MITEBEX_NotificationsService(MITEBEX_IService o)
            : base(o)
        {
        }

        /// <summary>
        /// Handler attached to each observed generator's Notification event. A null notification is
        /// dropped; when the notification has no identity the ignore lists are skipped and it goes
        /// straight to rule matching.
        /// </summary>
        private void ForwardNotificationDispatch(object sender, MITEBEX_IObserverNotification n)
        {
            if (n == null)
                return;

            if (_log.IsDebugEnabled)
                _log.DebugFormat("Trying to dispatch " + n);

            // Check if the current username and is role which generated the notification
            // is into the list of ignored ones

            if (n.Identity != null)
            {
                // One ignored username drops the whole notification before any rule is looked at.
                if (_ignoredUsernames.Contains(n.Identity.Username))
                {
                    if (_log.IsDebugEnabled)
                        _log.Debug("ForwardNotificationDispatch: Ignoring username " + n.Identity.Username);
                    return;
                }

                // A single ignored role among the identity's roles is enough to drop the
                // notification.
                foreach (string r in n.Identity.Roles)
                {
                    if (_ignoredRoles.Contains(r))
                    {
                        if (_log.IsDebugEnabled)
                            _log.Debug("ForwardNotificationDispatch: Ignored role " + r);
                        return;
                    }
                }
            }

            // Find always returns a new list, possibly empty, so the list can be converted to an
            // array here; the overload below handles the no-match case.
            MITEBEX_ObserverNotificationRulesList k = Find(n);
            if (k != null && k.Count > 0)
            {
                if (_log.IsDebugEnabled)
                    _log.DebugFormat("ForwardNotificationDispatch: Found {0} rules for {1}", k.Count, n);
            }

            ForwardNotificationDispatch(sender, n, k.ToArray());
        }

        private void ForwardNotificationDispatch(object sender, MITEBEX_IObserverNotification e, MITEBEX_ObserverNotificationRule[] rules)
        {
            // No matching rule means no dispatcher is called at all.
            if (rules.Length == 0)
            {
                if (_log.IsDebugEnabled)
                    _log.DebugFormat("Nothing to dispatch for {0}", e);
                return;
            }

            if (_log.IsDebugEnabled)
                _log.DebugFormat("Dispatching {0} with {1} rules", e, rules.Length);

            foreach (MITEBEX_ObserverNotificationRule r in rules)
                ForwardNotificationDispatch(sender, e, r);
        }

        /// <summary>
        /// Builds a separate event for each rule and passes it to the dispatchers in list order. An
        /// exception from one dispatcher leaves the loop, so later dispatchers are not called for
        /// that rule.
        /// </summary>
        private void ForwardNotificationDispatch(object sender, MITEBEX_IObserverNotification e, MITEBEX_ObserverNotificationRule r)
        {
            if (_log.IsDebugEnabled)
                _log.DebugFormat("Dispatching '{0}' with '{1}' to '{2}' dispatchers", e, r, _dispatchers.Count);

            // Create the new eventargs and pass it to the delegates
            MITEBEX_ObserverNotificationEvent evt = new MITEBEX_ObserverNotificationEvent(e, r);

            foreach (MITEBEX_IObserverNotificationDispatcher d in _dispatchers)
                d.DispatchNotification(sender, evt);
        }

        public MITEBEX_ObserverNotificationRulesList Find(MITEBEX_IObserverNotification e)
        {
            // Linear scan that keeps the registration order of the rules; whether a rule matches
            // is decided by the rule's own IsMatch.
            MITEBEX_ObserverNotificationRulesList matchingRules = new MITEBEX_ObserverNotificationRulesList();

            foreach (MITEBEX_ObserverNotificationRule r in _rules)
                if (r.IsMatch(e))
                    matchingRules.Add(r);

            return matchingRules;
        }

        public MITEBEX_ObserverNotificationRulesList Find(MITEBEX_ObserverNotificationRule e)
        {
            // Same scan, but compares a rule against the registered rules through the rule-to-rule
            // IsMatch overload.
            MITEBEX_ObserverNotificationRulesList matchingRules = new MITEBEX_ObserverNotificationRulesList();

            foreach (MITEBEX_ObserverNotificationRule r in _rules)
                if (r.IsMatch(e))
                    matchingRules.Add(r);

            return matchingRules;
        }

        public MITEBEX_ObserverNotificationRulesList FindBySourceTarget(MITEBEX_ObserverNotificationRule e)
        {
            // Same scan, using IsMatchBySourceTarget to compare only on the source target.
            MITEBEX_ObserverNotificationRulesList matchingRules = new MITEBEX_ObserverNotificationRulesList();

            foreach (MITEBEX_ObserverNotificationRule r in _rules)
                if (r.IsMatchBySourceTarget(e))
                    matchingRules.Add(r);

            return matchingRules;
        }

        public MITEBEX_XmlSerializableStringList IgnoredUsernames
        {
            // Returns the live list, so callers edit the ignore list in place; FromXmlNode assigns
            // a new value to the field.
            get
            {
                return _ignoredUsernames;
            }
        }

        public MITEBEX_XmlSerializableStringList IgnoredRoles
        {
            get
            {
                return _ignoredRoles;
            }
        }

        public string SourceTargetsProviderKey
        {
            get
            {
                return _sourceTargetsProviderKey;
            }
            set
            {
                _sourceTargetsProviderKey = value;
            }
        }

        public string DestinationTargetsProviderKey
        {
            get
            {
                return _destinationTargetsProviderKey;
            }
            set
            {
                _destinationTargetsProviderKey = value;
            }
        }

        public string FiltersProviderKey
        {
            get
            {
                return _filtersProviderKey;
            }
            set
            {
                _filtersProviderKey = value;
            }
        }

        public override string Name
        {
            get
            {
                return "NotificationsSubSystem";
            }
        }

        /// <summary>
        /// Looks up the registered rule equal to a rule with the given attributes
        /// </summary>
        /// <param name="sourceTargetCodeString"></param>
        /// <param name="destinationTargetCodeString"></param>
        /// <param name="filter"></param>
        /// <returns>The registered notification rule. Null if no such rule is registered</returns>
        public MITEBEX_ObserverNotificationRule GetRule(MITEBEX_ICode sourceTargetCodeString, MITEBEX_ICode destinationTargetCodeString, string filter)
        {
            // The probe rule is compared with == against each registered rule, so the result
            // depends on that operator for the rule type. What comes back is the registered
            // instance, not the probe.
            MITEBEX_ObserverNotificationRule r = new MITEBEX_ObserverNotificationRule(sourceTargetCodeString, destinationTargetCodeString, filter);

            foreach (MITEBEX_ObserverNotificationRule rr in _rules)
            {
                if (rr == r)
                    return rr;
            }

            return null;
        }

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            try
            {
                // Base content is written first, then the rules, the three keys and the two lists,
                // each under its own child element.
                base.SerializeIntoXmlNode(parentNode);

                SerializationProcessor.SerializeIntoXmlNode(parentNode, _rules, _rulesTagName);
                SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _sourceTargetsProviderKey, _sourceTargetsProviderKeyTagName);
                SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _destinationTargetsProviderKey, _destinationTargetsProviderKeyTagName);
                SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _filtersProviderKey, _filtersProviderKeyTagName);

                SerializationProcessor.SerializeIntoXmlNode(parentNode, _ignoredUsernames, _ignoredUsernamesTagName);
                SerializationProcessor.SerializeIntoXmlNode(parentNode, _ignoredRoles, _ignoredRolesTagName);
            }
            catch (Exception ex)
            {
                // Any failure is rethrown as MITEBEX_DeserializationException with code 1131, and
                // the original exception is kept as the inner one.
                throw new MITEBEX_DeserializationException(1131, "Unable to serialize the Notifications Subsystem", ex);
            }
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            // Checked before the try block, so a null node reaches the caller as this argument
            // exception and is not wrapped with code 1132.
            if (nodo == null)
                throw new MITEBEX_ArgumentNullException(752, "nodo", "Unable to deserialize the Notifications Subsystem because the given xml node is null");

            try
            {
                base.FromXmlNode(nodo);

                _rules = SerializationProcessor.FromParentXmlNode(nodo, _rules, _rulesTagName);
                // Each key is read from its child element, and string.Empty is passed as the last
                // argument.
                _sourceTargetsProviderKey = SerializationProcessor.FromParentXmlNode(nodo, _sourceTargetsProviderKey, _sourceTargetsProviderKeyTagName, string.Empty);
                _destinationTargetsProviderKey = SerializationProcessor.FromParentXmlNode(nodo, _destinationTargetsProviderKey, _destinationTargetsProviderKeyTagName, string.Empty);
                _filtersProviderKey = SerializationProcessor.FromParentXmlNode(nodo, _filtersProviderKey, _filtersProviderKeyTagName, string.Empty);

                // The list is emptied before it is passed in, so entries that were there before
                // the load cannot carry over into the result.
                _ignoredRoles.Clear();
                _ignoredRoles = SerializationProcessor.FromParentXmlNode(nodo, _ignoredRoles, _ignoredRolesTagName, _ignoredRoles);

                _ignoredUsernames.Clear();
                _ignoredUsernames = SerializationProcessor.FromParentXmlNode(nodo, _ignoredUsernames, _ignoredUsernamesTagName, _ignoredUsernames);
            }
            catch (Exception ex)
            {
                throw new MITEBEX_DeserializationException(1132, "Unable to deserialize the Notifications Subsystem", ex);
            }
        }

        public List<MITEBEX_IObserverNotificationGenerator> ObservedObjects
        {
            // Live list; adding to it directly does not subscribe to the generator, so
            // StartObserving and StopObserving are the way to change it.
            get
            {
                return _observedObjects;
            }
        }

        public List<MITEBEX_IObserverNotificationDispatcher> Dispatchers
        {
            // Callers register dispatchers by adding them to this live list.
            get
            {
                return _dispatchers;
            }
        }

        public MITEBEX_ObserverNotificationRulesList Rules
        {
            get
            {
                return _rules;
            }
        }

        public void StartObserving(MITEBEX_IObserverNotificationGenerator g)
        {
            // A null generator is ignored, and the Contains check means a second call cannot
            // attach the handler twice and double every dispatch.
            if (g == null)
                return;

            if (!_observedObjects.Contains(g))
            {
                _observedObjects.Add(g);
                g.Notification += ForwardNotificationDispatch;
            }
        }

        public void StopObserving(MITEBEX_IObserverNotificationGenerator g)
        {
            if (g == null)
                return;

            if (_observedObjects.Contains(g))
            {
                // The handler is detached before the generator leaves the list, so the list and
                // the event subscription change together.
                g.Notification -= ForwardNotificationDispatch;
                _observedObjects.Remove(g);
            }
        }

        public void DispatchNotification(object sender, MITEBEX_ObserverNotificationEvent evt)
        {
            // Keeps the original event and identity but uses the rule's destination target as the
            // new target. The rebuilt notification then goes through the ignore lists and rule
            // matching again, so a notification sent by a rule to target B is matched as though B
            // had raised it.
            var n = new MITEBEX_ObserverNotification(evt.Notification.Event, evt.Rule.DestinationTarget, evt.Notification.Identity);

            ForwardNotificationDispatch(sender, n);
        }
    }
}
