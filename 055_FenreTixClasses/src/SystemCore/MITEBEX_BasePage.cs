using System;
using System.Collections.Generic;
using System.Linq;
using FenreTix.Classes.SystemCore;
using FenreTix.Classes.Services;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Web;
using System.Web;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Controls;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Codes;
using System.Web.UI;
using System.Data.SqlClient;
using System.Configuration;
using FenreTix.Classes.Security;
using FenreTix.Classes.Business;
using FenreTix.Classes.Plugins;
using System.Web.Security;
using log4net;
using System.ComponentModel;

namespace FenreTix.Classes.SystemCore
{
    public abstract class MITEBEX_BasePage : System.Web.UI.Page, MITEBEX_IHasWebSystemCore, MITEBEX_IHasSystemCore<MITEBEX_IWebSystemCore>, MITEBEX_IServiceProvider, MITEBEX_IPopupMode, MITEBEX_INakedMode, MITEBEX_IRenderMode, MITEBEX_IHasApplicationLocationDescriptor, MITEBEX_IImpersonated
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_BasePage));
      
        #region MITEBEX_IHasWebSystemCore Members

        public MITEBEX_IWebSystemCore SystemCore
        {
            get
            {
                return (MITEBEX_IWebSystemCore)MITEBEX_SystemCoreHost.SystemCore;
            }
        }

        #endregion

        private MITEBEX_ApplicationLocationDescriptor _lazyApplicationLocationDescriptor;

        private MITEBEX_IIdentityProfile _lazyIdentity = null;

        public MITEBEX_IIdentityProfile Identity
        {
            get
            {
                if (_lazyIdentity == null)
                {
                    _lazyIdentity = MITEBEX_IdentityProfileFactory.GetNewInstance(Context.User, SystemCore, false);
                }
                return _lazyIdentity;
            }
        }



        #region MITEBEX_IHasApplicationLocationDescriptor Members


        public MITEBEX_IApplicationLocationDescriptor ApplicationLocationDescriptor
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

        protected bool SessionInDebugMode
        {
            get
            {
                return MITEBEX_ContextUtils.GetDebugMode(Context, SystemCore.DebugMode);
            }
            set
            {
                MITEBEX_ContextUtils.SetDebugMode(Context, value);
            }
        }

        protected bool SessionInDesignMode
        {
            get
            {
                return MITEBEX_ContextUtils.GetDesignMode(Context, SystemCore.DesignMode);
            }
            set
            {
                MITEBEX_ContextUtils.SetDesignMode(Context, value);
            }
        }



        protected string UserAgent
        {
            get
            {
                if (Request == null)
                {
                    return null;
                }
                return Request.ServerVariables["http_user_agent"];
            }
        }

        protected override void OnPreInit(EventArgs e)
        {
            base.OnPreInit(e);

            MITEBEX_UtilsWebControls.FixUserAgent(this, UserAgent);
            SetMasterPageFile();

            if (SystemCore == null)
            {
                _log.Error("Error, the SystemCore is null on OnPreInit");
                return;
            }
            
            OverridesControlsSkinIDs();
        }

        void OverridesControlsSkinIDs()
        {
            // HeaderBoxesSkinIDOverridesCSV=_ctl0_headerBoxes=MITEBEX_HeaderBox,_ctl1_headerBoxes=SiteKeyAdministration.MITEBEX_HeaderBox
            string headerBoxesSkinIDOverridesCSV = System.Configuration.ConfigurationManager.AppSettings["HeaderBoxesSkinIDOverridesCSV"];
            List<string> headerBoxesSkinIDOverridesList =  MITEBEX_Utils.FromCSVToStringList(headerBoxesSkinIDOverridesCSV);
            if (headerBoxesSkinIDOverridesList != null && headerBoxesSkinIDOverridesList.Count > 0)
            {
                List<Control> headerBoxes = MITEBEX_UtilsWebControls.FindControlRecursive<Control>(this);
                if (headerBoxes != null && headerBoxes.Count > 0)
                {
                    foreach (Control hb in headerBoxes)
                    {
                        string value = headerBoxesSkinIDOverridesList.Where(i => i.StartsWith(hb.ClientID + "=")).FirstOrDefault();
                        if (value != null )
                        {
                            string skinIDValue = value.Split('=')[1];
                            if (skinIDValue != null)
                            { 
                                hb.SkinID = skinIDValue;
                            }
                        }
                    }
                }
            }
        }

        void OverridesMasterPageByUrlAbsolutePath()
        {
            string csv = System.Configuration.ConfigurationManager.AppSettings["MasterPageOverridesByUrlAbsolutePathCSV"];
            string url = Request.Url.AbsolutePath;
            ApplyMasterPageOverrideRules(csv, url);
        }

        void OverridesMasterPageByUrlPathAndQuery()
        {
            string csv = System.Configuration.ConfigurationManager.AppSettings["MasterPageOverridesByUrlPathAndQueryCSV"];
            string url = Request.Url.PathAndQuery;
            ApplyMasterPageOverrideRules(csv, url);
        }

        private void ApplyMasterPageOverrideRules(string rulesCsv, string url)
        {
            List<string> rules = MITEBEX_Utils.FromCSVToStringList(rulesCsv);
            if (rules != null && rules.Count > 0)
            {
                int index;
                foreach (string rule in rules)
                {
                    index = rule.LastIndexOf('=');
                    if (index >= 0)
                    {
                        string start = rule.Substring(0, index);
                        string masterPageRelativePath = rule.Substring(index + 1, rule.Length - index - 1);
                        if (url.StartsWith(start))
                        {
                            this.MasterPageFile = masterPageRelativePath;
                        }
                    }
                }
            }
        }

        private void SetMasterPageFile()
        {
            OverridesMasterPageByUrlAbsolutePath();

            //check for MasterPage overriding rules by PathAndQuery
            OverridesMasterPageByUrlPathAndQuery();

            if (PopupMode)
            {
                this.MasterPageFile = "~/PopupMasterPage.master";
            }
            if (NakedMode)
            {
                this.MasterPageFile = "~/EmptyMasterPage.master";
            }
        }

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            
            MITEBEX_UtilsWebControlsClientScript.RegisterClientScriptBlock(this.Page, typeof(MITEBEX_BasePage), "PageJSInitialization", MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnsuringWebBonesJsEnvironment()+ 
                                                                       MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForDebugModeSet(SystemCore.DebugMode), true);

            MITEBEX_UtilsWebControlsClientScript.RegisterGlobalUniqueClientScriptResource(this, typeof(MITEBEX_BasePage), 
                                                                              "FenbeLix.FenreTix.Resources.JS.MITEBEX_Cookies.js");
            
            MITEBEX_UtilsWebControlsClientScript.RegisterGlobalUniqueClientScriptResource(this, typeof(MITEBEX_BasePage),
                                                                              "FenbeLix.FenreTix.Resources.JS.MITEBEX_StringUtils.js");

            MITEBEX_UtilsWebControlsClientScript.RegisterGlobalUniqueClientScriptResource(this, typeof(MITEBEX_BasePage),
                                                                              "FenbeLix.FenreTix.Resources.JS.MITEBEX_WindowsUtils.js");

            MITEBEX_UtilsWebControlsClientScript.RegisterGlobalUniqueClientScriptResource(this, typeof(MITEBEX_BasePage),
                                                                              "FenbeLix.FenreTix.Resources.JS.MITEBEX_DebugUtils.js");
            
            MITEBEX_UtilsWebControlsClientScript.RegisterGlobalUniqueClientScriptResource(this, typeof(MITEBEX_BasePage),
                                                                              "FenbeLix.FenreTix.Resources.JS.MITEBEX_XmlUtils.js");
            
            MITEBEX_UtilsWebControlsClientScript.RegisterGlobalUniqueClientScriptResource(this, typeof(MITEBEX_BasePage), 
                                                                              "FenbeLix.FenreTix.Resources.JS.MITEBEX_XHTMLUtils.js");

            MITEBEX_UtilsWebControlsClientScript.RegisterGlobalUniqueClientScriptResource(this, typeof(MITEBEX_BasePage),
                                                                              "FenbeLix.FenreTix.Resources.JS.MITEBEX_Ajax.js");

            MITEBEX_UtilsWebControlsClientScript.RegisterGlobalUniqueClientScriptResource(this, typeof(MITEBEX_BasePage),
                                                                              "FenbeLix.FenreTix.Resources.JS.MITEBEX_SVG.js");
      

        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            
            if (SystemCore == null)
            {
                HttpRuntime.UnloadAppDomain();
                LogError("The core is null");
                return;
            }

            //META COMMON INFO
            try
            {
                Title = SystemCore.ProductCustomer.CompanyName + " - "+ SystemCore.ProductCustomer.WebPage;
            }
            catch (Exception ex)
            {
                _log.Error("Warning, unable to set Page.Title", ex);
            }

            try
            {
                MITEBEX_UtilsWebControls.SetPageMetaData(Page.Header, SystemCore != null?SystemCore.ProductTrademark:string.Empty,
                                                                  SystemCore != null && SystemCore.ProductCustomer != null ?SystemCore.ProductCustomer+" "+DateTime.Now.Year:DateTime.Now.Year.ToString(),
                                                                  string.Empty,string.Empty,string.Empty,string.Empty);

                
                //META OPEN GRAPH INFO
                if (SystemCore != null && SystemCore.ProductCustomer != null && SystemCore.ProductDeveloper != null)
                {
                    MITEBEX_UtilsWebControls.SetPageOpenGraphMetaData(Page.Header,
                                                                           Page.Title,
                                                                  "company",
                                                                  Page.Request.ToString(),
                                                                  ApplicationLocationDescriptor.ApplicationUrl + "public/CustomerData/Logo.jpg",
                                                               SystemCore.ProductCustomer.CompanyFullName,
                                                               SystemCore.ProductDeveloper.Email1Address,
                                                               string.Empty,
                                                               null,
                                                               SystemCore.ProductCustomer.BusinessAddressStreet,
                                                               SystemCore.ProductCustomer.BusinessAddressCity,
                                                               SystemCore.ProductCustomer.BusinessAddressState,
                                                               SystemCore.ProductCustomer.BusinessAddressPostalCode,
                                                               SystemCore.ProductCustomer.BusinessAddressCountry,
                                                               SystemCore.ProductCustomer.Email1Address,
                                                               SystemCore.ProductCustomer.BusinessTelephoneNumber,
                                                               SystemCore.ProductCustomer.BusinessFaxNumber);
                }
            }
            catch (Exception ex)
            {
                _log.Error("Warning, unable to set Page metadata", ex);
            }

            //Set onsubmit handler only if it hasn't been set already (because it belongs to deriving pages)
            if (!this.ClientScript.IsOnSubmitStatementRegistered(this.GetType(), "webBonesEnvironment_onSubmit"))
            {
                this.ClientScript.RegisterOnSubmitStatement(this.GetType(), "webBonesEnvironment_onSubmit", "webBonesEnvironment.onSubmit();");
            }

        }

        protected void SafeRedirect(MITEBEX_UrlBuilder ub)
        {
            SafeRedirect(ub.ToString());
        }

        protected void SafeRedirect(Uri u)
        {
            SafeRedirect(u.AbsoluteUri);
        }

        protected void SafeRedirect(string url)
        {
            Response.Redirect(url,false);
        }

        protected void LogError(Exception ex)
        {
            if (ex != null)
            {
                if (SystemCore != null)
                {
                    if (_log != null)
                    {
                        _log.Error("LogError", ex);
                    }
                }

                LogError("Unexpected error");
            }
            else
            {
                LogError("Unexpected error and null exception reference");
            }
        }

        protected void LogError(string message)
        {
            if (!string.IsNullOrEmpty(Page.ErrorPage))
            {
                Response.Redirect(Page.ErrorPage);
            }
            else
            {
                Response.Clear();
                Response.Write(message);
            }

        }




        public MITEBEX_IService FindService(MITEBEX_ICode c)
        {
            if (SystemCore != null)
            {
                return SystemCore.FindService(c);
            }
            return null;
        }


        #region MITEBEX_IServiceProvider Members

        public MITEBEX_IService[] GetAttachedServices()
        {
            if (SystemCore != null)
            {
                return SystemCore.GetAttachedServices();
            }
            return null;
        }

        #endregion


        #region MITEBEX_IServiceProvider Members


        public MITEBEX_IService FindService(Type t)
        {
            if (SystemCore != null)
            {
                return SystemCore.FindService(t);
            }
            return null;
        }
        public MITEBEX_IService FindService(string c)
        {
            if (SystemCore == null)
            {
                return null;
            }
            return SystemCore.FindService(c);
        }

        public T FindService<T>() where T:MITEBEX_IService
        {
            if (SystemCore == null)
            {
                return default(T);
            }

            return SystemCore.FindService<T>();
        }

        public MITEBEX_IService FindService(Predicate<MITEBEX_IService> match)
        {
            if (SystemCore != null)
            {
                return SystemCore.FindService(match);
            }
            return null;
        }

        #endregion

        #region MITEBEX_INakedMode Members

        [Themeable(false),//No skins or css
         Filterable(false),//It doesn't show up in management tasks
         ParenthesizePropertyName(true),//It's a Key Property
         MergableProperty(false),//It's a Key Property
         Browsable(true)]//It shows up in the designer
        public bool NakedMode
        {
            get
            {
                if (RenderMode == "naked")
                {
                    return true;
                }
                return false;
            }
        }

        #endregion

        #region MITEBEX_IPopupMode Members

        [Themeable(false),//No skins or csss
         Filterable(false),//It doesn't show up in management tasks
         ParenthesizePropertyName(true),//It's a Key Property
         MergableProperty(false),//It's a Key Property
         Browsable(true)]//It shows up in the designer
        public bool PopupMode
        {
            get
            {
                if (RenderMode == "popup")
                {
                    return true;
                }
                return false;
            }
        }

        #endregion

        #region MITEBEX_IRenderMode Members

        [Themeable(false),//No skins or csss
         Filterable(false),//It doesn't show up in management tasks
         ParenthesizePropertyName(true),//It's a Key Property
         MergableProperty(false),//It's a Key Property
         Browsable(true)]//It shows up in the designer
        public string RenderMode
        {
            get
            {
                string renderMode = MITEBEX_Utils.SafeCastToString(Request.QueryString["RenderMode"], "normal");
                return renderMode.ToLower();
            }
            set
            {
                throw new MITEBEX_InvalidOperationException(356, "Cannot EXPLICITLY set the RenderMode property");
            }
        }

        #endregion
    }
}
