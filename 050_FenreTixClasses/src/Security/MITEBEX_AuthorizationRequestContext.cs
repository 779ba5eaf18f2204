/*
 * Holds the facts of one authorization request, namely the identity, the requested operation key,
 * the target object and the result, and turns them into a readable English sentence. All four
 * values and the optional friendly description are set only by the constructor and exposed
 * read-only. FriendlyDescription returns the caller's description when it has readable content,
 * and otherwise the generated sentence.
 */
using System;

using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Security
{
    public class MITEBEX_AuthorizationRequestContext : MITEBEX_IHasFriendlyDescription, MITEBEX_IImpersonated
    {
        #region Properties
        private MITEBEX_IIdentityProfile _identity;
        public MITEBEX_IIdentityProfile Identity
        {
            get
            {
                return this._identity;
            }
        }

        private object _targetObject;
        public object TargetObject
        {
            get
            {
                return this._targetObject;
            }
        }

        private string _requestedOperationMappingKey = string.Empty;
        public string RequestedOperationMappingKey
        {
            get
            {
                return this._requestedOperationMappingKey;
            }
        }

        private MITEBEX_AuthorizationAction _result;
        public MITEBEX_AuthorizationAction Result
        {
            get
            {
                return this._result;
            }
        }
        #endregion

        #region Instance protocol
        public MITEBEX_AuthorizationRequestContext(MITEBEX_IIdentityProfile identity, string requestedOperationMappingKey, object targetObject, MITEBEX_AuthorizationAction result)
            : this(identity, requestedOperationMappingKey, targetObject, result, string.Empty)
        {
        }

        /// <summary>
        /// Initialised to empty and overwritten by the constructor, so it may end up null if a
        /// caller passes null.
        /// </summary>
        private string _friendlyDescription = string.Empty;
        public MITEBEX_AuthorizationRequestContext(MITEBEX_IIdentityProfile identity, string requestedOperationMappingKey, object targetObject, MITEBEX_AuthorizationAction result, string friendlyDescription)
        {
            this._identity = identity;
            this._requestedOperationMappingKey = requestedOperationMappingKey;
            this._targetObject = targetObject;
            this._result = result;

            this._friendlyDescription = friendlyDescription;
        }
        #endregion

        #region MITEBEX_IHasFriendlyDescription interface
        public string FriendlyDescription
        {
            get
            {
                // When the stored description is not readable, ToString() runs with the
                // description flag on. That flag appends nothing here, because the same
                // readability check fails inside ToString(bool), so there is no recursion back
                // into this property.
                if (MITEBEX_Utils.HasReadableContent(this._friendlyDescription))
                    return this._friendlyDescription;
                else
                    return this.ToString();
            }
        }
        #endregion

        #region Object overrides
        public override string ToString()
        {
            return ToString(true);
        }
        #endregion

        #region Descriptions
        /// <summary>
        /// Builds the sentence piece by piece, with a placeholder wording for each missing part.
        /// For example, a null identity, key "Edit", a null target and result Deny give "An
        /// unspecified identity requested to perform a 'Edit' operation on an unspecified object
        /// and the underlying business logic replied with an 'Deny' authorization."
        /// </summary>
        public string ToString(bool includeFriendlyDescription)
        {
            string retValue = string.Empty;

            retValue += this._identity != null ? string.Format("The identity '{0}'", this._identity) : "An unspecified identity";
            retValue += " requested to perform a ";

            retValue += MITEBEX_Utils.HasReadableContent(this._requestedOperationMappingKey) ? string.Format("'{0}'", this._requestedOperationMappingKey) : "unspecified";
            retValue += " operation on ";

            retValue += this._targetObject != null ? string.Format("the object '{0}'", this._targetObject) : "an unspecified object";
            retValue += string.Format(" and the underlying business logic replied with an '{0}' authorization.", this._result);

            // The friendly description is appended after one space only when it has readable
            // content and the caller asked for it. The exception's Message passes false.
            if (MITEBEX_Utils.HasReadableContent(this._friendlyDescription))
                if (includeFriendlyDescription)
                    retValue += " " + this._friendlyDescription;

            return retValue;
        }
        #endregion
    }
}
