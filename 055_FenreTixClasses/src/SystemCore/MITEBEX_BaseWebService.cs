/*
 * Abstract ASMX web service base that ties each service to the shared web system core. It provides
 * service lookup, a caller identity cached in session, membership and role subsystems cached in
 * session, and forms-authentication login and logout. Lookups go through the SystemCore property,
 * which reads the static host on every access, and most helpers return null when no core is
 * present. The Identity getter reconciles the cached profile with Context.User on each read, so
 * IsAuthenticated, CheckAuthentication and CheckPermission all see the current user. Login writes
 * the forms cookie only after the membership provider validates the credentials, and LogOut drops
 * both the ticket and the cached profile.
 */
namespace FenreTix.Classes.SystemCore
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Security.Permissions;
    using System.Web;
    using System.Web.Services;
    using System.Xml;

    using log4net;

    using FenreTix.Classes.SystemCore;
    using FenreTix.Classes.Codes;
    using FenreTix.Classes.Reflection;
    using FenreTix.Classes.Security;
    using FenreTix.Classes.Services;
    using FenreTix.Classes.Utils;
    using FenreTix.Classes.Web;
    using FenreTix.Classes.Membership;

    public abstract class MITEBEX_BaseWebService : WebService, MITEBEX_IHasWebSystemCore
    {

        #region Static Fields

        /// <summary>
        /// Shared logger for every derived service; the encryption helpers use it to record
        /// failures before rethrowing them.
        /// </summary>
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_BaseWebService));

        #endregion

        #region Constructors

        protected MITEBEX_BaseWebService()
            : base()
        {
        }

        #endregion

        #region Abstract methods

        /// <summary>
        /// Derived services report readiness here; the protected CheckServiceStatus(bool) overload
        /// wraps this result and can turn a false into an exception.
        /// </summary>
        [WebMethod(EnableSession = true)]
        public abstract bool CheckServiceStatus();

        #endregion

        #region MITEBEX_HasWebSystemCore Members

        /// <summary>
        /// Read from the static host on each access rather than cached, so every instance sees the
        /// current core; the explicit cast passes null through but throws InvalidCastException if
        /// the host holds a core that is not a web core.
        /// </summary>
        public MITEBEX_IWebSystemCore SystemCore
        {
            get
            {
                return (MITEBEX_IWebSystemCore)MITEBEX_SystemCoreHost.SystemCore;
            }
        }
        
        #endregion

        #region MITEBEX_IImpersonated Members

        public MITEBEX_IIdentityProfile Identity
        {
            get
            {
                // The profile is cached in session under "Identity" and reconciled with
                // Context.User on every read: it is built when absent and the user has a readable
                // name, rebuilt when the cached username differs (cached "alice" with request user
                // "bob" gives a new profile for "bob"), and cleared when the request carries no
                // named user.
                if (Session["Identity"] == null)
                {
                    // With no cached profile and no named user the entry stays null, so anonymous
                    // callers get null.
                    if (Context.User != null && Context.User.Identity != null && MITEBEX_Utils.HasReadableContent(Context.User.Identity.Name))
                    {
                        Session["Identity"] = MITEBEX_IdentityProfileFactory.GetNewInstance(Context.User, (MITEBEX_IService)SystemCore, false);
                    }
                }
                else if (Context.User != null && Context.User.Identity != null && MITEBEX_Utils.HasReadableContent(Context.User.Identity.Name))
                {
                    if (((MITEBEX_IIdentityProfile)(Session["Identity"])).Username != Context.User.Identity.Name)
                    {
                        Session["Identity"] = MITEBEX_IdentityProfileFactory.GetNewInstance(Context.User, (MITEBEX_IService)SystemCore, false);
                    }
                }
                else
                {
                    // Drops a profile left over from an earlier signed-in request once the request
                    // no longer carries a named user.
                    Session["Identity"] = null;
                }

                return (MITEBEX_IIdentityProfile)Session["Identity"];
            }
        }

        #endregion

        #region MITEBEX_IServiceProvider Members

        /// <summary>
        /// Every FindService overload and GetAttachedServices forwards to the core, returning null
        /// (default(T) for the generic form) instead of throwing when no core is available.
        /// </summary>
        public MITEBEX_IService FindService(MITEBEX_ICode c)
        {
            if (SystemCore == null)
            {
                return null;
            }
            return SystemCore.FindService(c);
        }

        public MITEBEX_IService FindService(string c)
        {
            if (SystemCore == null)
            {
                return null;
            }
            return SystemCore.FindService(c);
        }

        public MITEBEX_IService[] GetAttachedServices()
        {
            if (SystemCore == null)
            {
                return null;
            }
            return SystemCore.GetAttachedServices();
        }

        public MITEBEX_IService FindService(Type t)
        {
            if (SystemCore == null)
            {
                return null;
            }
            return SystemCore.FindService(t);
        }

        public T FindService<T>() where T : MITEBEX_IService
        {
            if (SystemCore == null)
            {
                return default(T);
            }
            return SystemCore.FindService<T>();
        }

        public MITEBEX_IService FindService(Predicate<MITEBEX_IService> match)
        {
            if (SystemCore == null)
            {
                return null;
            }
            return SystemCore.FindService(match);
        }

        private MITEBEX_ApplicationLocationDescriptor _lazyApplicationLocationDescriptor;

        /// <summary>
        /// Cached per service instance, not in session; a null lookup result is not stored, so the
        /// lookup repeats on the next read until the descriptor is found.
        /// </summary>
        protected MITEBEX_ApplicationLocationDescriptor ApplicationLocationDescriptor
        {
            get
            {
                if (_lazyApplicationLocationDescriptor == null)
                {
                    _lazyApplicationLocationDescriptor = FindService<MITEBEX_ApplicationLocationDescriptor>();
                }
                return _lazyApplicationLocationDescriptor;
            }
        }

        #endregion

        #region Membership Services

        /// <summary>
        /// Each subsystem and provider below is looked up once per session and then read from
        /// session state under its own key; a null result is retried on the next access.
        /// </summary>
        protected MITEBEX_MembershipSubSystem MainMembershipSubSystem
        {
            get
            {
                if (Session["MainMembershipSubSystem"] == null)
                {
                    Session["MainMembershipSubSystem"] = SystemCore.FindService<MITEBEX_MembershipSubSystem>();
                }
                return (MITEBEX_MembershipSubSystem)Session["MainMembershipSubSystem"];
            }
        }

        /// <summary>
        /// Taken from MainMembershipSubSystem, so that subsystem must be registered with the core;
        /// Login depends on this property.
        /// </summary>
        protected MITEBEX_XmlMembershipProvider MainMembershipSubSystemProvider
        {
            get
            {
                if (Session["MainMembershipSubSystemProvider"] == null)
                {
                    Session["MainMembershipSubSystemProvider"] = MainMembershipSubSystem.Provider;
                }
                return (MITEBEX_XmlMembershipProvider)Session["MainMembershipSubSystemProvider"];
            }
        }

        protected MITEBEX_RoleSubSystem MainRoleSubSystem
        {
            get
            {
                if (Session["MainRoleSubSystem"] == null)
                {
                    Session["MainRoleSubSystem"] = SystemCore.FindService<MITEBEX_RoleSubSystem>();
                }
                return (MITEBEX_RoleSubSystem)Session["MainRoleSubSystem"];
            }
        }

        /// <summary>
        /// Same pattern as the membership provider, built from MainRoleSubSystem.
        /// </summary>
        protected MITEBEX_XmlRoleProvider MainRoleSubSystemProvider
        {
            get
            {
                if (Session["MainRoleSubSystemProvider"] == null)
                {
                    Session["MainRoleSubSystemProvider"] = MainRoleSubSystem.Provider;
                }
                return (MITEBEX_XmlRoleProvider)Session["MainRoleSubSystemProvider"];
            }
        } 
        #endregion

        /// <summary>
        /// False when no core is present, so callers can test it without a null check.
        /// </summary>
        protected bool DebugMode => SystemCore != null && SystemCore.DebugMode;

        #region Auxiliary methods

        /// <summary>
        /// Goes through Identity, so the check uses the profile reconciled with the current
        /// Context.User and rejects anonymous callers with HTTP 403.
        /// </summary>
        protected virtual void CheckAuthentication()
        {
            if (Identity == null)
            {
                throw new HttpException(403, "User is not authenticated");
            }
        }

        /// <summary>
        /// The default permission check only requires authentication; derived services can override
        /// it to add finer checks.
        /// </summary>
        protected virtual void CheckPermission()
        {
            CheckAuthentication();
        }

        #endregion

        #region Convenient Encryption Functions

        protected static MITEBEX_EncryptionProvider GetNewProviderInstance(Type t)
        {
            return MITEBEX_EncryptionProvider.GetNewProviderInstance(t);
        }

        /// <summary>
        /// Resolves the name through GetEncryptionProviderType; a name that maps to no type raises
        /// error 343 instead of returning null.
        /// </summary>
        protected static MITEBEX_EncryptionProvider GetNewProviderInstance(string providerName)
        {
            Type providerType = GetEncryptionProviderType(providerName);
            if (providerType == null)
            {
                throw new MITEBEX_ArgumentException(343L, "The requested provider name is not supported", "providerName");
            }
            return GetNewProviderInstance(providerType);
        }

        protected static Type GetEncryptionProviderType(string providerName)
        {
            // Null and empty names are rejected with distinct errors (344 and 345); the null test
            // runs first, so the second check only catches the empty string.
            if (providerName == null)
            {
                throw new MITEBEX_ArgumentNullException(344L, "providerName", "Cannot use a null provider name");
            }
            if (String.IsNullOrEmpty(providerName))
            {
                throw new MITEBEX_ArgumentException(345L, "Cannot use an empty provider name", "providerName");
            }
            // Matching is exact and case-sensitive: "Rijndael" and "RSA" map to provider types,
            // and anything else, such as "rsa", yields null.
            switch (providerName)
            {
                case "Rijndael":
                    return typeof(MITEBEX_RijndaelEncryptionProvider);
                case "RSA":
                    return typeof(MITEBEX_RSAEncryptionProvider);
            }
            return null;
        }

        [WebMethod(EnableSession = true)]
        public bool Login(string username, string password)
        {
            // Credentials are checked by the session-cached XML membership provider; on failure no
            // cookie is written and the caller gets false.
            if (MainMembershipSubSystemProvider.ValidateUser(username,password))
            {
                System.Web.Security.FormsAuthenticationTicket tkt;
                string cookiestr;
                System.Web.HttpCookie ck;

                // Loads the forms-authentication configuration so that Timeout and FormsCookieName
                // hold the configured values before they are read.
                System.Web.Security.FormsAuthentication.Initialize();
                // Ticket version 1, issued now and expiring after the configured timeout (a
                // 30-minute timeout with issue at 10:00 expires at 10:30), not persistent and with
                // no user data.
                tkt = new System.Web.Security.FormsAuthenticationTicket(1, username, DateTime.Now, DateTime.Now.Add(System.Web.Security.FormsAuthentication.Timeout), false, "");
                cookiestr = System.Web.Security.FormsAuthentication.Encrypt(tkt);
                ck = new HttpCookie(System.Web.Security.FormsAuthentication.FormsCookieName, cookiestr);
                // The encrypted ticket goes out as the forms cookie; Context.User for this request
                // is unchanged, so Identity reflects the new user only from the next request.
                Context.Response.Cookies.Add(ck);

                return true;
            }
            else
            {
                return false;
            }

        }

        [WebMethod(EnableSession = true)]
        public void LogOut()
        {
            // SignOut clears the forms ticket, and removing the cached profile makes Identity
            // rebuild it from Context.User on its next read.
            System.Web.Security.FormsAuthentication.SignOut();
            Session.Remove("Identity");
        }

        #endregion

        /// <summary>
        /// Wraps the abstract readiness check: returns true when ready, and otherwise either throws
        /// error 1548415 when throwsOnFalse is set or returns false.
        /// </summary>
        protected bool CheckServiceStatus(bool throwsOnFalse)
        {
            if (CheckServiceStatus())
                {
                    return true;
                }
                if (throwsOnFalse)
                {
                    throw new MITEBEX_InvalidOperationException(1548415L, "The service is not ready");
                }
                return false;
            }

        /// <summary>
        /// Unknown names give false, while a null or empty name throws from
        /// GetEncryptionProviderType; that exception is logged with the name and rethrown.
        /// </summary>
        public bool CheckSupportForEncryptionProvider(string providerName)
        {
            try
            {
                return (GetEncryptionProviderType(providerName) != null);
            }
            catch (Exception e)
            {
                _log.Error("Cannot correctly answer to SOAP request with provider " + MITEBEX_Utils.SafeCastToString(providerName), e);
                throw;
            }

        }

        [WebMethod(EnableSession = true)]
        public XmlDocument EncryptionTest(XmlDocument domToEncrypt, XmlDocument encryptionKey, string providerName)
        {
            try
            {
                // Both documents are checked before the provider is created, so a missing input
                // fails with 346 or 347 rather than inside the provider.
                if (domToEncrypt == null)
                {
                    throw new MITEBEX_ArgumentNullException(346L, "domToEncrypt", "Cannot encrypt a null DOM");
                }
                if (encryptionKey == null)
                {
                    throw new MITEBEX_ArgumentNullException(347L, "encryptionKey", "Cannot encrypt using a null public key DOM");
                }

                // Unknown provider names throw here with 343; the key is then loaded from its XML
                // form and passed to the provider together with an empty string.
                var provider = GetNewProviderInstance(providerName);
                var key = new MITEBEX_CryptoKey();
                key.FromXmlDom(encryptionKey);
                XmlDocument encDom = provider.GetEncryptedDom(domToEncrypt, String.Empty, key);
                return encDom;
            }
            catch (Exception e)
            {
                // Every failure, including the argument checks above, is logged with the provider
                // name and rethrown, so the SOAP caller still receives the fault.
                _log.Error("Cannot correctly answer to SOAP request with provider " + MITEBEX_Utils.SafeCastToString(providerName), e);
                if (DebugMode)
                {
                    // In debug mode an extra line records only whether a key document was
                    // supplied; its content is not written to the log.
                    _log.Error("Failed encryption with key" + (encryptionKey != null ? " (content omitted)" : "INVALID KEY"));
                }
                throw;
            }

        }

        [WebMethod(EnableSession = true)]
        public bool IsAuthenticated() 
        {
            // Reads through Identity, so as a side effect the session cache is reconciled with the
            // current user.
            return Identity != null;
        }
    }

}
