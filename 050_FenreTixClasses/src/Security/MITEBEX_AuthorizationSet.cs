/*
 * Holds the rules of one mapping in two ordered lists, user rules and role rules, and turns them
 * into an Allow, Deny or Unspecified decision for an identity. Rules are added or updated through
 * the Set methods and read back one entity at a time with the Get and Is methods. They can also be
 * exported as DataSets or moved to and from XML under the "users" and "roles" child tags.
 * EvaluateAuthorization runs both lists so that the earliest matching rule wins, and user rules
 * override role rules.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Xml;
using System.Xml.Serialization;

using FenreTix.Classes.MetaData;
using FenreTix.Classes.Xml;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Security
{
    public class MITEBEX_AuthorizationSet : MITEBEX_XmlSerializableDeserializable, MITEBEX_IAuthorizationSet
    {
        #region Properties
        /// <summary>
        /// These tag names are used both when writing and when reading, so changing one breaks
        /// reading of XML written with the other.
        /// </summary>
        private const string _usersRulesTagName = "users";
        private const string _rolesRulesTagName = "roles";
        #endregion

        #region Instance protocol
        public MITEBEX_AuthorizationSet()
            : base()
        {
        }
        #endregion

        #region MITEBEX_IAuthorizationSet interface
        private MITEBEX_UsersAuthorizationsList _usersRules = new MITEBEX_UsersAuthorizationsList();
        public MITEBEX_IUsersAuthorizationsList UsersRules
        {
            get
            {
                return _usersRules;
            }
        }

        private MITEBEX_RolesAuthorizationsList _rolesRules = new MITEBEX_RolesAuthorizationsList();
        public MITEBEX_IRolesAuthorizationsList RolesRules
        {
            get
            {
                return _rolesRules;
            }
        }


        /// <summary>
        /// The base content is written first, then the users list and the roles list under their
        /// tags. Both lists are written even when empty, because of AlwaysSerializeAnyway.
        /// </summary>
        public override void SerializeIntoXmlNode(System.Xml.XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);

            ((MITEBEX_IXmlSerializer)this.SerializationProcessor).SerializeIntoXmlNode(
                    parentNode,
                    this._usersRules,
                    _usersRulesTagName,
                    MITEBEX_TypeSerializationMode.AlwaysSerializeAnyway
                );

            ((MITEBEX_IXmlSerializer)this.SerializationProcessor).SerializeIntoXmlNode(
                    parentNode,
                    this._rolesRules,
                    _rolesRulesTagName,
                    MITEBEX_TypeSerializationMode.AlwaysSerializeAnyway
                );
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            // The current lists are passed as the existing values and replaced by whatever the
            // processor returns, so the fields take the deserialized lists.
            this._usersRules = ((MITEBEX_IXmlDeserializer)this.SerializationProcessor).FromParentXmlNode<MITEBEX_UsersAuthorizationsList>(
                    nodo,
                    this._usersRules,
                    _usersRulesTagName
                );
            this._rolesRules = ((MITEBEX_IXmlDeserializer)this.SerializationProcessor).FromParentXmlNode<MITEBEX_RolesAuthorizationsList>(
                    nodo,
                    this._rolesRules,
                    _rolesRulesTagName
                );
        }

        public void EnsureAnonymousUserAuthorization(MITEBEX_AuthorizationAction action, bool forceNewValue)
        {
            _usersRules.EnsureAnonymousUserAuthorization(action, forceNewValue);
        }

        public XmlDocument GetAuthorizationRulesXmlDocument()
        {
            return ToXmlDom();
        }

        public void SetAuthorizationRulesXmlDocument(XmlDocument xmlDom)
        {
            // An XmlDocument is itself an XmlNode, so the whole document goes straight to
            // FromXmlNode.
            FromXmlNode(xmlDom);
        }

        public DataSet GetAllUsersAuthorizationsDataSet()
        {
            MITEBEX_DataAdapter adapter = new MITEBEX_DataAdapter();

            return adapter.GetDataSet<MITEBEX_IAuthorization>(_usersRules.ToArray());
        }

        public DataSet GetAllRolesAuthorizationsDataSet()
        {
            MITEBEX_DataAdapter adapter = new MITEBEX_DataAdapter();

            return adapter.GetDataSet<MITEBEX_IAuthorization>(_rolesRules.ToArray());
        }

        /// <summary>
        /// A null username is rejected, but an empty one is accepted. An existing entry has its
        /// action changed in place and keeps its position. A new entry is appended to the end,
        /// where it ranks lowest during evaluation.
        /// </summary>
        public void SetUserAuthorization(string username, MITEBEX_AuthorizationAction action)
        {
            if (username == null)
                throw new MITEBEX_ArgumentException(698L, "Cannot set the authorization of a null username", "username");

            if (_usersRules.ContainsEntity(username))
                _usersRules[username].AuthorizationAction = action;
            else
                _usersRules.Add(new MITEBEX_Authorization(username, action));
        }

        public void SetRoleAuthorization(string role, MITEBEX_AuthorizationAction action)
        {
            // Roles must be non-empty, which is stricter than the null-only check on usernames.
            if (string.IsNullOrEmpty(role))
                throw new MITEBEX_ArgumentException(699L, "Cannot set the authorization of an empty role", "role");

            if (_rolesRules.ContainsEntity(role))
                _rolesRules[role].AuthorizationAction = action;
            else
                _rolesRules.Add(new MITEBEX_Authorization(role, action));
        }

        public bool IsRoleAllowed(string role)
        {
            if (string.IsNullOrEmpty(role))
                throw new MITEBEX_ArgumentException(700L, "Cannot get the authorization of an empty role", "role");

            return GetRoleAuthorization(role) == MITEBEX_AuthorizationAction.Allow;
        }

        public bool IsRoleDenied(string role)
        {
            if (string.IsNullOrEmpty(role))
                throw new MITEBEX_ArgumentException(701L, "Cannot get the authorization of an empty role", "role");

            return GetRoleAuthorization(role) == MITEBEX_AuthorizationAction.Deny;
        }

        public bool IsRoleUnspecified(string role)
        {
            if (string.IsNullOrEmpty(role))
                throw new MITEBEX_ArgumentException(702L, "Cannot get the authorization of an empty role", "role");

            return GetRoleAuthorization(role) == MITEBEX_AuthorizationAction.Unspecified;
        }

        public bool IsUserAllowed(string username)
        {
            if (username == null)
                throw new MITEBEX_ArgumentException(703L, "Cannot get the authorization of a null username", "username");

            return GetUserAuthorization(username) == MITEBEX_AuthorizationAction.Allow;
        }

        public bool IsUserDenied(string username)
        {
            if (username == null)
                throw new MITEBEX_ArgumentException(704L, "Cannot get the authorization of a null username", "username");

            return GetUserAuthorization(username) == MITEBEX_AuthorizationAction.Deny;
        }

        public bool IsUserUnspecified(string username)
        {
            if (username == null)
                throw new MITEBEX_ArgumentException(705L, "Cannot get the authorization of a null username", "username");

            return GetUserAuthorization(username) == MITEBEX_AuthorizationAction.Unspecified;
        }

        /// <summary>
        /// An entity with no rule reads as Unspecified. This looks only at the exact entry and does
        /// not consider wildcards, so it can differ from EvaluateAuthorization.
        /// </summary>
        public MITEBEX_AuthorizationAction GetUserAuthorization(string username)
        {
            if (username == null)
                throw new MITEBEX_ArgumentException(706L, "Cannot get the authorization of a null username", "username");

            if (_usersRules.ContainsEntity(username))
                return _usersRules[username].AuthorizationAction;

            return MITEBEX_AuthorizationAction.Unspecified;
        }

        public MITEBEX_AuthorizationAction GetRoleAuthorization(string role)
        {
            if (string.IsNullOrEmpty(role))
                throw new MITEBEX_ArgumentException(707L, "Cannot get the authorization of an empty role", "role");

            if (_rolesRules.ContainsEntity(role))
                return _rolesRules[role].AuthorizationAction;

            return MITEBEX_AuthorizationAction.Unspecified;
        }

        public void SetUserAuthorization(string username, bool isAllowed, bool isDenied, bool isUnspecified)
        {
            if (username == null)
                throw new MITEBEX_ArgumentException(708L, "Cannot set the authorization of a null username", "username");

            // Exactly one flag must be true. For example (true, false, false) sets Allow, while
            // (false, false, false) counts 0 and throws 709.
            if (MITEBEX_Utils.CountTrueValues(isAllowed, isDenied, isUnspecified) != 1)
                throw new MITEBEX_InvalidOperationException(709L, string.Format("Only one boolean flags can be true ! Requested set was: IsAllowed={0}, isDenied={1}, isUnspecified={2}", isAllowed, isDenied, isUnspecified));

            if (isAllowed) SetUserAuthorization(username, MITEBEX_AuthorizationAction.Allow);
            if (isDenied) SetUserAuthorization(username, MITEBEX_AuthorizationAction.Deny);
            if (isUnspecified) SetUserAuthorization(username, MITEBEX_AuthorizationAction.Unspecified);
        }

        public void SetRoleAuthorization(string role, bool isAllowed, bool isDenied, bool isUnspecified)
        {
            if (string.IsNullOrEmpty(role))
                throw new MITEBEX_ArgumentException(710L, "Cannot set the authorization of an empty role", "role");

            if (MITEBEX_Utils.CountTrueValues(isAllowed, isDenied, isUnspecified) != 1)
                throw new MITEBEX_InvalidOperationException(711L, string.Format("Only one boolean flags can be true ! Requested set was: IsAllowed={0}, isDenied={1}, isUnspecified={2}", isAllowed, isDenied, isUnspecified));

            if (isAllowed) SetRoleAuthorization(role, MITEBEX_AuthorizationAction.Allow);
            if (isDenied) SetRoleAuthorization(role, MITEBEX_AuthorizationAction.Deny);
            if (isUnspecified) SetRoleAuthorization(role, MITEBEX_AuthorizationAction.Unspecified);
        }

        public Dictionary<MITEBEX_IIdentityProfile, MITEBEX_AuthorizationAction> EvaluateAuthorizations(IEnumerable<MITEBEX_IIdentityProfile> identityProfiles)
        {
            Dictionary<MITEBEX_IIdentityProfile, MITEBEX_AuthorizationAction> retValue = new Dictionary<MITEBEX_IIdentityProfile,MITEBEX_AuthorizationAction>();

            // Each element is cast to the concrete MITEBEX_IdentityProfile class. A profile equal
            // to one already added makes Dictionary.Add throw.
            foreach (MITEBEX_IdentityProfile identityProfile in identityProfiles)
                retValue.Add(identityProfile, EvaluateAuthorization(identityProfile));

            return retValue;
        }
        /// <summary>
        /// Runs the same per-profile evaluation, then has the adapter turn the profile-to-action
        /// dictionary into a DataSet.
        /// </summary>
        public DataSet EvaluateAuthorizationsAsDataSet(IEnumerable<MITEBEX_IIdentityProfile> identityProfiles)
        {
            Dictionary<MITEBEX_IIdentityProfile, MITEBEX_AuthorizationAction> values = EvaluateAuthorizations(identityProfiles);
            MITEBEX_DataAdapter adapter = new MITEBEX_DataAdapter();

            return adapter.GetDataSet<MITEBEX_IIdentityProfile, MITEBEX_AuthorizationAction>(values);
        }

        public MITEBEX_AuthorizationAction EvaluateAuthorization(MITEBEX_IIdentityProfile identity)
        {
            if (identity == null)
                throw new MITEBEX_ArgumentNullException(712L, "identity", "Cannot evaluate the authorizations of a null identity profile");

            // SA and administrator identities are allowed before any rule is read. With no
            // matching rule at all, the default below is also Allow.
            if (identity.IsSA || identity.IsInRoleAdministrators)
                return MITEBEX_AuthorizationAction.Allow;

            MITEBEX_AuthorizationAction retValue = MITEBEX_AuthorizationAction.Allow;
            List<MITEBEX_IAuthorization> roleRulesReversed = _rolesRules.ToList();

            // Walking the list backwards lets each earlier rule overwrite what later rules set, so
            // the first matching rule in list order decides. For example, with rules [Deny
            // "Guest", Allow "*"] and roles {"Guest"}, "*" first sets Allow and then "Guest" sets
            // Deny, so the result is Deny.
            roleRulesReversed.Reverse();
            foreach(MITEBEX_Authorization roleAuthorization in roleRulesReversed)
                foreach (string profileRole in identity.Roles)
                    switch (roleAuthorization.Entity)
                    {
                        // "*" is applied once for each role the identity has, so an identity with
                        // no roles never matches it.
                        case "*": retValue = roleAuthorization.AuthorizationAction; break;
                        default: if (profileRole == roleAuthorization.Entity) retValue = roleAuthorization.AuthorizationAction; break;
                    }

            // User rules run after role rules and overwrite them. For example, with user rules
            // [Allow "bob", Deny "*"] for "bob", the result is Allow whatever the roles gave.
            List<MITEBEX_IAuthorization> usersRulesReversed = _usersRules.ToList();

            usersRulesReversed.Reverse();
            foreach (MITEBEX_Authorization userAuthorization in usersRulesReversed)
                switch (userAuthorization.Entity)
                {
                    case "*": retValue = userAuthorization.AuthorizationAction; break;
                    // "?" matches only identities flagged as anonymous, while "*" matches every
                    // identity.
                    case "?": if (identity.IsAnonymous) retValue = userAuthorization.AuthorizationAction; break;
                    default: if (identity.Username == userAuthorization.Entity) retValue = userAuthorization.AuthorizationAction; break;
                }

            return retValue;
        }
        #endregion

        #region ICloneable interface
        /// <summary>
        /// Each rule is cloned and added in the same order, so the copy ranks its rules exactly as
        /// the original does.
        /// </summary>
        public object Clone()
        {
            MITEBEX_AuthorizationSet retValue = new MITEBEX_AuthorizationSet();

            foreach (MITEBEX_Authorization usersAuth in this.UsersRules)
                retValue.UsersRules.Add((MITEBEX_Authorization)usersAuth.Clone());

            foreach (MITEBEX_Authorization rolesAuth in this.RolesRules)
                retValue.RolesRules.Add((MITEBEX_Authorization)rolesAuth.Clone());

            return retValue;
        }
        #endregion
    }
}
