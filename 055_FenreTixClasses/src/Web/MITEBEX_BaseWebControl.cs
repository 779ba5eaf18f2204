using System;
using System.ComponentModel;
using System.Web.UI.WebControls;

using FenreTix.Classes.Services;
using FenreTix.Classes.Codes;
using FenreTix.Classes.SystemCore;

using FenreTix.Classes.Security;

namespace FenreTix.Classes.Web
{
    public abstract class MITEBEX_BaseWebControl : WebControl
        , MITEBEX_IHasWebSystemCore, MITEBEX_IHasSystemCore<MITEBEX_IWebSystemCore>, MITEBEX_IServiceProvider, MITEBEX_IHasApplicationLocationDescriptor, MITEBEX_IImpersonated
    {
        private MITEBEX_ApplicationLocationDescriptor _lazyApplicationLocationDescriptor;
        private MITEBEX_IIdentityProfile _lazyIdentity;

        /// <summary>
        /// Core System Object
        /// </summary>
        [Category("Misc"), DefaultValue(""), Localizable(false), Browsable(false), Bindable(false)]
        public MITEBEX_IWebSystemCore SystemCore 
        {
            get { return (MITEBEX_IWebSystemCore)MITEBEX_SystemCoreHost.SystemCore; }
        }

        /// <summary>
        /// Finds a Service using the specified code
        /// </summary>
        /// <param name="c">Code.</param>
        /// <returns>Service.</returns>
        public MITEBEX_IService FindService(MITEBEX_ICode c)
        {
            if (SystemCore == null)
                return null;

            return SystemCore.FindService(c);
        }

        /// <summary>
        /// Finds a Service using the specified code
        /// </summary>
        /// <param name="c">Code.</param>
        /// <returns>Service.</returns>
        public MITEBEX_IService FindService(string c)
        {
            if (SystemCore == null)
                return null;

            return SystemCore.FindService(c);
        }

        /// <summary>
        /// Gets the attached services.
        /// </summary>
        /// <returns></returns>
        public MITEBEX_IService[] GetAttachedServices()
        {
            if (SystemCore == null)
                return null;

            return SystemCore.GetAttachedServices();
        }

        /// <summary>
        /// Finds a Service using the specified service type
        /// </summary>
        /// <param name="t"></param>
        /// <returns></returns>
        public MITEBEX_IService FindService(Type t)
        {
            if (SystemCore == null)
                return null;

            return SystemCore.FindService(t);
        }
       
        /// <summary>
        /// Finds a Service using the specified type
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
        public T FindService<T>() where T : MITEBEX_IService
        {
            if (SystemCore == null)
                return default(T);

            return SystemCore.FindService<T>();
        }

        /// <summary>
        /// Finds a Service using the specified predicate
        /// </summary>
        /// <param name="match"></param>
        /// <returns></returns>
        public MITEBEX_IService FindService(Predicate<MITEBEX_IService> match)
        {
            if (SystemCore == null)
                return null;

            return SystemCore.FindService(match);
        }

        /// <summary>
        /// Identity of the impersonated user
        /// </summary>
        public MITEBEX_IIdentityProfile Identity
        {
            get
            {
                if (_lazyIdentity == null)
                    _lazyIdentity = MITEBEX_IdentityProfileFactory.GetNewInstance(Context.User, SystemCore, false);
                
                return _lazyIdentity;
            }
        }

        /// <summary>
        /// ApplicationLocationDescriptor
        /// </summary>
        public MITEBEX_IApplicationLocationDescriptor ApplicationLocationDescriptor
        {
            get 
            {
                if (_lazyApplicationLocationDescriptor == null)
                    _lazyApplicationLocationDescriptor = FindService<MITEBEX_ApplicationLocationDescriptor>();

                return _lazyApplicationLocationDescriptor;
            }
        }
    }
}
