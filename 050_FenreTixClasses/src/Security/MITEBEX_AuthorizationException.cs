/*
 * Carries an authorization failure as a security exception with a numeric code and a request
 * context recording who asked for which operation on which object, and what result came back. Each
 * constructor passes code, message and inner exception to the base class and builds the context
 * from the remaining arguments. The context's friendly description is empty in the shortest
 * overload, the message in the overloads at 29 and 34, and the separate contextFriendlyDescription
 * in the last two. Message adds the context sentence after the base text.
 */
using System;
using System.Security;
using System.Security.Permissions;

using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Security
{
    public sealed class MITEBEX_AuthorizationException : MITEBEX_SecurityException
    {
        #region Properties
        private readonly MITEBEX_AuthorizationRequestContext _context;
        public MITEBEX_AuthorizationRequestContext Context
        {
            get
            {
                return _context;
            }
        }
        #endregion

        #region Instance protocol
        public MITEBEX_AuthorizationException(long code, MITEBEX_IIdentityProfile identity, string requestedOperationMappingKey, object targetObject, MITEBEX_AuthorizationAction result) : base(code)
        {
            // The four-argument context constructor chains with an empty friendly description, so
            // FriendlyDescription on this context falls back to the generated sentence.
            this._context  = new MITEBEX_AuthorizationRequestContext(identity, requestedOperationMappingKey, targetObject, result);
        }

        public MITEBEX_AuthorizationException(long code, MITEBEX_IIdentityProfile identity, string requestedOperationMappingKey, object targetObject, MITEBEX_AuthorizationAction result, string message) : base(code, message)
        {
            // Here the exception message also becomes the context's friendly description, so it
            // shows up both in base.Message and in the context's FriendlyDescription.
            this._context = new MITEBEX_AuthorizationRequestContext(identity, requestedOperationMappingKey, targetObject, result, message);
        }

        public MITEBEX_AuthorizationException(long code, MITEBEX_IIdentityProfile identity, string requestedOperationMappingKey, object targetObject, MITEBEX_AuthorizationAction result, string message, Exception innerException) : base(code, message, innerException)
        {
            this._context  = new MITEBEX_AuthorizationRequestContext(identity, requestedOperationMappingKey, targetObject, result, message);
        }

        public MITEBEX_AuthorizationException(long code, MITEBEX_IIdentityProfile identity, string requestedOperationMappingKey, object targetObject, MITEBEX_AuthorizationAction result, string message, string contextFriendlyDescription, Exception innerException) : base(code, message, innerException)
        {
            // The message goes to the base exception while contextFriendlyDescription goes only to
            // the context, so the two texts can differ.
            this._context = new MITEBEX_AuthorizationRequestContext(identity, requestedOperationMappingKey, targetObject, result, contextFriendlyDescription);
        }

        public MITEBEX_AuthorizationException(long code, MITEBEX_IIdentityProfile identity, string requestedOperationMappingKey, object targetObject, MITEBEX_AuthorizationAction result, string message, string contextFriendlyDescription) : base(code, message)
        {
            this._context = new MITEBEX_AuthorizationRequestContext(identity, requestedOperationMappingKey, targetObject, result, contextFriendlyDescription);
        }
        #endregion

        #region Exception overrides
        public override string Message
        {
            get
            {
                // ToString(false) leaves out the context's friendly description, which may be the
                // same text as the message, so the message is not repeated. For example, base text
                // "Denied" yields "Denied", a newline, then "Context=The identity ...
                // authorization."
                return base.Message + Environment.NewLine + "Context=" + this.Context.ToString(false);
            }
        }
        #endregion
    }
}
