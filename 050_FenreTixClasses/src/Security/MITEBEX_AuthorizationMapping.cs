/*
 * Maps string mapping keys to authorization sets, building on the XML-serializable property bag so
 * the whole table can be stored and reloaded. The Allow and Deny methods create a missing mapping
 * on demand and append user or role entries to its rule lists. The evaluation methods behave the
 * other way: they throw an argument exception when the key is absent, and otherwise delegate to
 * the set's own evaluation. EnsureAnonymousUserAuthorization is passed to every set in the bag,
 * and Clone deep-copies each set.
 */
using System;
using System.Collections.Generic;
using System.Data;

using FenreTix.Classes.Xml;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Security
{
    public sealed class MITEBEX_AuthorizationMapping : MITEBEX_XmlSerializablePropertyBag<MITEBEX_IAuthorizationSet>, MITEBEX_IAuthorizationMapping
    {
        #region MITEBEX_XmlSerializablePropertyBag override
        /// <summary>
        /// Gives the base bag a blank entry with an empty key and a fresh empty set, so every entry
        /// it creates this way owns its own set and does not share one.
        /// </summary>
        protected override KeyValuePair<string, MITEBEX_IAuthorizationSet> GetNewKVPInstance()
        {
            return new KeyValuePair<string, MITEBEX_IAuthorizationSet>(string.Empty, new MITEBEX_AuthorizationSet());
        }
        #endregion

        #region Utilities
        /// <summary>
        /// Adds one entry per entity, in enumeration order, to the given list. An empty enumerable
        /// adds nothing. Any handling of duplicates is left to AddEntity.
        /// </summary>
        private void SetAuthorizations(MITEBEX_IAuthorizationsList authList, IEnumerable<string> entities, MITEBEX_AuthorizationAction action)
        {
            foreach (string entity in entities)
                authList.AddEntity(entity, action);
        }

        private MITEBEX_IAuthorizationSet GetOrAddMapping(string mappingKey)
        {
            //se non c'è il mapping associato a quella chiave lo aggiunge in modo da poterci assoccciare le successive regole di accesso
            if (!this.ContainsKey(mappingKey))
                this.Add(mappingKey, new MITEBEX_AuthorizationSet());
            // After the add above, this indexer cannot miss, so callers always get a set they can
            // append rules to.
            return this[mappingKey];
        }
        #endregion

        #region Instance protocol
        public MITEBEX_AuthorizationMapping() : base()
        {
        }

        public MITEBEX_AuthorizationMapping(bool sM, MITEBEX_IAuthorizationSet dV)
            : base(sM, dV)
        {
        }
        #endregion

        #region MITEBEX_IAuthorizationMapping interface
        /// <summary>
        /// Compares each key with string equality by walking the entries one by one, rather than
        /// calling ContainsKey as the evaluation methods do.
        /// </summary>
        public bool Contains(string mappingKey)
        {
            foreach (KeyValuePair<string, MITEBEX_IAuthorizationSet> item in this)
                if (item.Key == mappingKey) return true;

            return false;
        }

        /// <summary>
        /// Every existing mapping receives the same action and force flag. Mappings added later are
        /// not affected.
        /// </summary>
        public void EnsureAnonymousUserAuthorization(MITEBEX_AuthorizationAction action, bool forceNewValue)
        {
            foreach (KeyValuePair<string, MITEBEX_IAuthorizationSet> mapping in this)
                mapping.Value.EnsureAnonymousUserAuthorization(action, forceNewValue);
        }

        public void AllowUsers(string mappingKey, IEnumerable<string> users)
        {
            // Creates the mapping if it is missing, then appends Allow entries for each user.
            // Entries added later rank lowest during evaluation, because the set lets the earliest
            // matching rule win.
            SetAuthorizations(GetOrAddMapping(mappingKey).UsersRules, users, MITEBEX_AuthorizationAction.Allow);
        }

        public void DenyUsers(string mappingKey, IEnumerable<string> users)
        {
            SetAuthorizations(GetOrAddMapping(mappingKey).UsersRules, users, MITEBEX_AuthorizationAction.Deny);
        }

        public void AllowRoles(string mappingKey, IEnumerable<string> roles)
        {
            SetAuthorizations(GetOrAddMapping(mappingKey).RolesRules, roles, MITEBEX_AuthorizationAction.Allow);
        }

        public void DenyRoles(string mappingKey, IEnumerable<string> roles)
        {
            SetAuthorizations(GetOrAddMapping(mappingKey).RolesRules, roles, MITEBEX_AuthorizationAction.Deny);
        }

        /// <summary>
        /// Wraps the name and roles in a new MITEBEX_IdentityProfile and lets the set's
        /// EvaluateAuthorization decide, including its short-cuts for SA and administrators.
        /// </summary>
        public MITEBEX_AuthorizationAction GetUserAuthorization(string mappingKey, string username, IEnumerable<string> userRoles)
        {
            if (!this.ContainsKey(mappingKey))
                throw new MITEBEX_ArgumentException(695L, string.Format("The given mapping '{0}' doesn't exists", MITEBEX_Utils.SafeCastToString(mappingKey)), "mappingKey");

            MITEBEX_IAuthorizationSet authSet = this[mappingKey];

            return authSet.EvaluateAuthorization(new MITEBEX_IdentityProfile(username, userRoles));
        }

        public MITEBEX_AuthorizationAction EvaluateAuthorization(string mappingKey, MITEBEX_IIdentityProfile identity)
        {
            //anche se identity==null ottengo i privilegi di un utente anonimo
            if (identity != null)
                return GetUserAuthorization(mappingKey, identity.Username, identity.Roles);
            else
                return GetUserAuthorization(mappingKey, string.Empty, new string[] { });
        }

        public Dictionary<MITEBEX_IIdentityProfile, MITEBEX_AuthorizationAction> EvaluateAuthorizations(string mappingKey, IEnumerable<MITEBEX_IIdentityProfile> identityProfiles)
        {
            if (!this.ContainsKey(mappingKey))
                throw new MITEBEX_ArgumentException(696L, string.Format("The given mapping '{0}' doesn't exists", MITEBEX_Utils.SafeCastToString(mappingKey)), "mappingKey");

            // Code 696 comes from the check above. Past it the set's own method builds the
            // dictionary, keyed by each profile.
            return this[mappingKey].EvaluateAuthorizations(identityProfiles);
        }

        public DataSet EvaluateAuthorizationsAsDataSet(string mappingKey, IEnumerable<MITEBEX_IIdentityProfile> identityProfiles)
        {
            if (!this.ContainsKey(mappingKey))
                throw new MITEBEX_ArgumentException(697L, string.Format("The given mapping '{0}' doesn't exists", MITEBEX_Utils.SafeCastToString(mappingKey)), "mappingKey");

            return this[mappingKey].EvaluateAuthorizationsAsDataSet(identityProfiles);
        }
        #endregion

        #region ICloneable interface
        /// <summary>
        /// The copy is built with the parameterless constructor. Keys are copied as they are, and
        /// each set is cloned, so later edits to the copy's rules leave this mapping unchanged.
        /// </summary>
        public object Clone()
        {
            MITEBEX_AuthorizationMapping clone = new MITEBEX_AuthorizationMapping();
            
            foreach(KeyValuePair<string, MITEBEX_IAuthorizationSet> auth in this)
                clone.Add(auth.Key, (MITEBEX_IAuthorizationSet)auth.Value.Clone());

            return clone;
        }
        #endregion
    }
}
