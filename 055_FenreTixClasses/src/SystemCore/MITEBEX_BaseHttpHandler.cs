/*
 * Base for session-aware HTTP handlers that reach application services through the core held by
 * MITEBEX_SystemCoreHost. ProcessRequest picks the request culture from the query string or
 * session and applies it to the thread, so subclasses should call it before producing output.
 * Helper methods turn the request principal into an identity profile whose roles come from the
 * role subsystem. The globalization, data-access and location services are looked up lazily and
 * cached in fields, the data-access one statically.
 */
#region Using directives

using System;
using System.Globalization;
using System.Security.Principal;
using System.Threading;
using System.Web;
using System.Web.SessionState;

using log4net;

using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Globalization;
using FenreTix.Classes.Membership;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Web;

#endregion

namespace FenreTix.Classes.SystemCore
{
    /// <summary>
    /// Classe base per gli http handler che accedono ai servizi del SystemCore.<br/>
    /// </summary>
    public abstract class MITEBEX_BaseHttpHandler : IHttpHandler, IRequiresSessionState, MITEBEX_IServiceProvider, MITEBEX_IHasApplicationLocationDescriptor
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_BaseHttpHandler));

        //Riferimento al SystemCore corrente
        public MITEBEX_IWebSystemCore SystemCore
        {
            get
            {
                // The host's core is read again on every access and comes back as null when it is
                // not a web core. The lookup wrappers below then return null or default instead of
                // throwing.
                return MITEBEX_SystemCoreHost.SystemCore as MITEBEX_IWebSystemCore;
            }
        }

        // Services

        public MITEBEX_IService FindService(MITEBEX_ICode c)
        {
            if (this.SystemCore == null) return null;
            return this.SystemCore.FindService(c);
        }

        public MITEBEX_IService FindService(string c)
        {
            if (this.SystemCore == null) return null;
            return this.SystemCore.FindService(c);
        }

        public MITEBEX_IService[] GetAttachedServices()
        {
            if (this.SystemCore == null) return null;
            return this.SystemCore.GetAttachedServices();
        }

        public MITEBEX_IService FindService(Type t)
        {
            if (this.SystemCore == null) return null;
            return this.SystemCore.FindService(t);
        }

        /// <summary>
        /// default(T) is null when T is a reference type.
        /// </summary>
        public T FindService<T>() where T : MITEBEX_IService
        {
            if (this.SystemCore == null) return default(T);
            return this.SystemCore.FindService<T>();
        }

        public MITEBEX_IService FindService(Predicate<MITEBEX_IService> match)
        {
            if (this.SystemCore == null) return null;
            return this.SystemCore.FindService(match);
        }



        /// <summary>
        /// False keeps the handler from being reused across requests, so the instance-level lazy
        /// caches below last for one request only.
        /// </summary>
        public virtual bool IsReusable
        {
            get { return false; }
        }


        public virtual void ProcessRequest(HttpContext context)
        {
            // Culture handling runs only when both a request and a session exist. Otherwise the
            // thread keeps whatever culture it already had.
            if (context.Request != null && context.Session != null)
            {
                if (!String.IsNullOrEmpty(context.Request.QueryString[MITEBEX_Utils.CULTURE_NAME_KEY]))
                {

                    // The literal "Auto" clears the stored choice. Any other non-empty value is
                    // saved in the session, so it persists across requests: a request with the key
                    // set to it-IT stores it-IT, and later requests without the key still use
                    // it-IT.
                    if (context.Request.QueryString[MITEBEX_Utils.CULTURE_NAME_KEY] == "Auto")
                    {
                        context.Session[MITEBEX_Utils.CULTURE_NAME_KEY] = null;
                    }
                    else
                    {
                        context.Session[MITEBEX_Utils.CULTURE_NAME_KEY] = context.Request.QueryString[MITEBEX_Utils.CULTURE_NAME_KEY];
                    }
                }

                // The session value, which may be null after "Auto", is resolved against the
                // globalization service's supported cultures. The result is then set as both UI
                // and formatting culture so that resources and number or date formats agree.
                System.Globalization.CultureInfo ci = this.GlobalizationService.SupportedCultures.SafeGetCultureInfoFallBack(MITEBEX_Utils.SafeCastToString(context.Session[MITEBEX_Utils.CULTURE_NAME_KEY]));

                Thread.CurrentThread.CurrentUICulture = ci;
                Thread.CurrentThread.CurrentCulture = ci;

            }
        }

        /// <summary>
        /// Help per la gestione della culture relativa a questo handler.
        /// </summary>
        public virtual CultureInfo GetContextCulture(System.Web.HttpContext context)
        {
            // Reflects whatever culture ProcessRequest set on the thread. Called before that, it
            // returns the thread's prior culture.
            return Thread.CurrentThread.CurrentUICulture;
        }

        protected static System.Security.Principal.IPrincipal GetUser(HttpContext context)
        {
            return context.User;
        }
        /// <summary>
        /// Returns an empty string instead of null when there is no principal or identity. Callers
        /// therefore test with IsNullOrEmpty.
        /// </summary>
        protected static string GetUsername(HttpContext context)
        {
            IPrincipal user = GetUser(context);
            if (user == null || user.Identity == null)
            {
                return String.Empty;
            }
            return user.Identity.Name;
        }

        /// <summary>
        /// An empty username yields null, or an anonymous profile when the flag is set. A known
        /// username gets its roles from the role subsystem, and the method throws if that subsystem
        /// cannot be found.
        /// </summary>
        protected MITEBEX_IIdentityProfile GetIdentity(HttpContext context, bool useAnonymousEntityIfNeeded)
        {
            string username = GetUsername(context);

            if (String.IsNullOrEmpty(username))
            {

                if (!useAnonymousEntityIfNeeded)
                {
                    return null;
                }
                return MITEBEX_IdentityProfile.CreateAnonymousUser();
            }
 
            MITEBEX_RoleSubSystem rss = SystemCore.FindService<MITEBEX_RoleSubSystem>();
            if (rss == null)
            {
                throw new MITEBEX_Exception(1298, "Unable to obtain from the SystemCore a reference of type "+typeof(MITEBEX_RoleSubSystem));
            }
            string[] roles = rss.Provider.GetRolesForUser(username);

            MITEBEX_IdentityProfile id = new MITEBEX_IdentityProfile(username, roles);
            return id;
            
        }

        /// <summary>
        /// Without the anonymous fallback, an unauthenticated request gets null here.
        /// </summary>
        protected MITEBEX_IIdentityProfile GetIdentity(HttpContext context)
        {
            return this.GetIdentity(context, false);
        }

        /// <summary>
        /// A failed lookup leaves the field null, so the search repeats on every access until the
        /// service is found.
        /// </summary>
        private MITEBEX_GlobalizationService _lazyGlobalizationService;
        protected MITEBEX_IGlobalizationService GlobalizationService
        {
            get
            {
                if (_lazyGlobalizationService == null)
                {
                    _lazyGlobalizationService = FindService<MITEBEX_GlobalizationService>();
                }
                return _lazyGlobalizationService;
            }
        }

      

        /// <summary>
        /// Being static, the cached provider is shared by all handler instances and subclasses and
        /// is kept after the first successful lookup. Unlike the other lazy properties, a failed
        /// lookup throws instead of returning null.
        /// </summary>
        private static MITEBEX_IDALProvider _LazyDalProvider;
        public MITEBEX_IDALProvider DALProvider
        {
            get
            {
                if (_LazyDalProvider == null)
                {
                    _LazyDalProvider = this.FindService<MITEBEX_IDALProvider>();
                    if (_LazyDalProvider == null)
                    {
                        throw new MITEBEX_InvalidOperationException(12403456578524L, "Can't find a '"+typeof(MITEBEX_IDALProvider)+"'");
                    }
                }
                return _LazyDalProvider;
            }
        }


        /// <summary>
        /// Uses the same lazy pattern as GlobalizationService and returns null when the service is
        /// absent.
        /// </summary>
        private MITEBEX_ApplicationLocationDescriptor _lazyApplicationLocationDescriptor;
        public MITEBEX_IApplicationLocationDescriptor ApplicationLocationDescriptor
        {
            get
            {
                if (_lazyApplicationLocationDescriptor == null)
                {
                    _lazyApplicationLocationDescriptor = this.FindService<MITEBEX_ApplicationLocationDescriptor>();
                }
                return _lazyApplicationLocationDescriptor;
            }
        }
    }


}
