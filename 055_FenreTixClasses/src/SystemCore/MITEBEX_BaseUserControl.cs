using System;
using System.IO;
using System.ComponentModel;
using System.Globalization;

using System.Web;
using System.Web.Caching;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.Services.Protocols;
using System.Web.ApplicationServices;

using log4net;

using FenreTix.Classes.Codes;
using FenreTix.Classes.Controls;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Events;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Globalization;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.SystemCore;
using FenreTix.Classes.RelationalContents;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Web;

namespace FenreTix.Classes.SystemCore
{
    /// <summary>
    /// Base user control that loads and saves its data through the system core.
    /// </summary>
    public abstract class MITEBEX_BaseUserControl : UserControl, MITEBEX_ISave, MITEBEX_ILoad, MITEBEX_IHasWebSystemCore, MITEBEX_IHasSystemCore<MITEBEX_IWebSystemCore>, MITEBEX_IServiceProvider, MITEBEX_IPopupMode, MITEBEX_IRenderMode, MITEBEX_IImpersonated, MITEBEX_IHasApplicationLocationDescriptor
    {
        private const string _webSiteNavigationMapRelativeFileName = "public\\config\\navigation.sitemap";

        #region events
        /// <summary>
        /// This event is Fired for signaling the event handlers that the pre-load data operation is beginning (the serialization support); this is often just before getting the access session.
        /// </summary>
        public event EventHandler<MITEBEX_Event> LoadData_PreLoading;

        /// <summary>
        /// This event is Fired for signaling the event handlers that the pre-load data operation is complete (the serialization support); this is often just before auto-returning.
        /// </summary>
        public event EventHandler<MITEBEX_Event> LoadData_PreLoaded;

        /// <summary>
        /// This event is Fired for signaling the event handlers that the loading data operation is beginning (the serialization support).
        /// </summary>
        public event EventHandler<MITEBEX_Event> LoadData_LoadingContentsData;

        /// <summary>
        /// This event is Fired for signaling the event handlers that the load data operation is complete (the serialization support).
        /// </summary>
        public event EventHandler<MITEBEX_Event> LoadData_LoadedContentsData;

        /// <summary>
        /// This event is Fired for signaling the event handlers that the post-load data operation is beginning (the serialization support); this is often just before releasing the access session.
        /// </summary>
        public event EventHandler<MITEBEX_Event> LoadData_PostLoading;

        /// <summary>
        /// This event is Fired for signaling the event handlers that the post-load data operation is complete (the serialization support); this is often just before auto-saving.
        /// </summary>
        public event EventHandler<MITEBEX_Event> LoadData_PostLoaded;

        /// <summary>
        /// This event is Fired for signaling the event handlers that the pre-save data operation is beginning (the serialization support); this is often just before getting the access session.
        /// </summary>
        public event EventHandler<MITEBEX_Event> SaveData_PreSavingContentsData;

        /// <summary>
        /// This event is Fired for signaling the event handlers that the pre-saved data operation is complete (the serialization support); this is often just before auto-saving.
        /// </summary>
        public event EventHandler<MITEBEX_Event> SaveData_PreSavedContentsData;

        /// <summary>
        /// This event is Fired for signaling the event handlers that the saving data operation is beginning (the serialization support).
        /// </summary>
        public event EventHandler<MITEBEX_Event> SaveData_SavingContentsData;

        /// <summary>
        /// This event is Fired for signaling the event handlers that the save data operation is complete (the serialization support).
        /// </summary>
        public event EventHandler<MITEBEX_Event> SaveData_SavedContentsData;

        /// <summary>
        /// This event is Fired for signaling the event handlers that the post-save data operation is beginning (the serialization support); this is often just before releasing the access session.
        /// </summary>
        public event EventHandler<MITEBEX_Event> SaveData_PostSavingContentsData;

        /// <summary>
        /// This event is Fired for signaling the event handlers that the post-saved data operation is complete (the serialization support); this is often just before auto-returning.
        /// </summary>
        public event EventHandler<MITEBEX_Event> SaveData_PostSavedContentsData;

        #endregion

        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_BaseUserControl));

        /// <summary>
        /// The key used to store the value in view-state.
        /// </summary>
        protected const String _renderModeKey = "RenderMode";

        /// <summary>
        /// The key used to store the value in view-state.
        /// </summary>
        private const String _saveModeKey = "SaveMode";

        /// <summary>
        /// Gets or sets the mode of saving of this item.
        /// </summary>
        /// <value>The mode of saving of this item.</value>
        [MergableProperty(false),
        Browsable(true),
        ParenthesizePropertyName(true),
        Filterable(false),
        Themeable(false)]
        public MITEBEX_DataSourceSaveMode SaveMode
        {
            get
            {
                if (ViewState[_saveModeKey] == null)
                {
                    ViewState[_saveModeKey] = MITEBEX_DataSourceSaveMode.Modified;
                }

                return (MITEBEX_DataSourceSaveMode)ViewState[_saveModeKey];
            }

            set { ViewState[_saveModeKey] = value; }
        }

        [MergableProperty(false),
        Browsable(true),
        ParenthesizePropertyName(true),
        Filterable(false),
        Themeable(false)]
        public Boolean PopupMode 
        {
            get
            {
                return (this.RenderMode == "popup");
            }
        }

        /// <summary>
        /// Gets or sets the mode of rendering of this item.
        /// </summary>
        /// <value>The mode of rendering of this item.</value>
        [MergableProperty(false),
        Browsable(true),
        ParenthesizePropertyName(true),
        Filterable(false),
        Themeable(false)]
        public String RenderMode
        {
            get
            {
                return MITEBEX_Utils.GetFirstNotEmptyAndNotNullString(MITEBEX_Utils.SafeCastToString(ViewState[_renderModeKey]), MITEBEX_Utils.SafeCastToString(Request.QueryString[_renderModeKey]), "normal").ToLower();
            }

            set { ViewState[_renderModeKey] = MITEBEX_Utils.GetFirstNotEmptyAndNotNullString(value, MITEBEX_Utils.SafeCastToString(ViewState[_renderModeKey]), MITEBEX_Utils.SafeCastToString(Request.QueryString[_renderModeKey])).ToLower(); }
        }

        [MergableProperty(false),
        Browsable(false),
        ParenthesizePropertyName(true),
        Filterable(false),
        Themeable(false)]
        public Boolean ErrorsOccurred
        {
            get { return (this._lastError != null); }
        }

        [MergableProperty(false),
        Browsable(true),
        ParenthesizePropertyName(true),
        Filterable(false),
        Themeable(false)]
        public Boolean ReloadOpenerOnPostBack
        {
            get
            {
                return this.GetReloadOpenerOnPostBack();
            }
        }

        /// <summary>
        /// Gets the reload opener on post back.
        /// </summary>
        protected virtual bool GetReloadOpenerOnPostBack()
        {
            return false;
        }

        [MergableProperty(false),
        Browsable(true),
        ParenthesizePropertyName(true),
        Filterable(false),
        Themeable(false)]
        public Boolean ReloadDataAfterSave
        {
            get
            {
                return this.GetReloadDataAfterSave();
            }
        }

        [MergableProperty(false),
        Browsable(true),
        ParenthesizePropertyName(true),
        Filterable(false),
        Themeable(false)]
        public Boolean ReloadPageAfterSave
        {
            get
            {
                return this.GetReloadPageAfterSave();
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether this <see cref="MITEBEX_BaseUserControl"/> is enabled. A value of true indicates that the control is enabled. A value of false indicates that the control is disabled.
        /// </summary>
        /// <value><c>true</c> if enabled; otherwise, <c>false</c>.</value>
        [DefaultValue(true), MergableProperty(false),
        Browsable(true),
        ParenthesizePropertyName(true),
        Filterable(false),
        Themeable(false)]
        public virtual Boolean Enabled
        {
            get
            {
                return ViewState["Enabled"] == null || ((Boolean)ViewState["Enabled"]);
            }

            set
            {
                ViewState["Enabled"] = value;
            }
        }

        #region menu management

        protected MITEBEX_NavigationMenuManager NavigationMenuManager
        {
            get
            {
                if (this._lazyMenuManager == null)
                {
                    this._lazyMenuManager = new MITEBEX_NavigationMenuManager(this.WebSiteNavigationMapFileName);
                }

                return this._lazyMenuManager;
            }

        }

        #endregion

        #region session
        /// <summary>
        /// Gets or sets a value indicating whether this instance is in debug mode.
        /// </summary>
        /// <value><c>true</c> if this instance is in debug mode; otherwise, <c>false</c>.</value>
        protected Boolean SessionInDebugMode
        {
            get { return MITEBEX_ContextUtils.GetDebugMode(this.Context, SystemCore.DebugMode); }
            set { MITEBEX_ContextUtils.SetDebugMode(this.Context, value); }
        }

        /// <summary>
        /// Gets or sets a value indicating whether this instance is in design mode.
        /// </summary>
        /// <value><c>true</c> if this instance is in design mode; otherwise, <c>false</c>.</value>
        protected Boolean SessionInDesignMode
        {
            get { return MITEBEX_ContextUtils.GetDesignMode(this.Context, SystemCore.DesignMode); }
            set { MITEBEX_ContextUtils.SetDesignMode(this.Context, value); }
        }
        #endregion

        #region site discrimination

        public MITEBEX_IApplicationLocationDescriptor ApplicationLocationDescriptor
        {
            get
            {
                if (this._lazyApplicationLocationDescriptor == null)
                {
                    this._lazyApplicationLocationDescriptor = this.FindService<MITEBEX_ApplicationLocationDescriptor>();
                }
                if (this._lazyApplicationLocationDescriptor == null)
                {
                    throw new MITEBEX_InvalidOperationException(1260L, "Can't find a valid " + typeof(MITEBEX_ApplicationLocationDescriptor));
                }

                return this._lazyApplicationLocationDescriptor;
            }
        }

        protected String WebSiteNavigationMapFileName
        {
            get
            {
                if (this.SystemCore != null)
                {
                    return Path.Combine(ApplicationLocationDescriptor.ApplicationFolderPath, _webSiteNavigationMapRelativeFileName);
                }

                return String.Empty;
            }
        }

        protected XmlSiteMapProvider NavigationSiteMapProvider
        {
            get
            {
                if (this.SystemCore != null)
                {
                    return this.SystemCore.NavigationSiteMapProvider;
                }

                return null;
            }
        }

        #region globalization

        protected MITEBEX_GlobalizationService GlobalizationService
        {
            get
            {
                return this.GetGlobalizationService();
            }
        }

        protected MITEBEX_ICultureNamesList SupportedCultures
        {
            get
            {
                if (this.GlobalizationService == null)
                {
                    return null;
                }

                return this.GlobalizationService.SupportedCultures;
            }
        }

        public String CurrentSupportedCultureName
        {
            get
            {
                MITEBEX_ICultureNamesList cultures = this.SupportedCultures;
                if (cultures == null)
                {
                    return CultureInfo.CurrentCulture.Name;
                }

                return cultures.GetCultureFallBack(CultureInfo.CurrentCulture.Name);
            }
        }

        protected MITEBEX_GlobalizationService GetGlobalizationService()
        {
            if (_lazyGlobalizationService == null)
            {
                _lazyGlobalizationService = this.FindService<MITEBEX_GlobalizationService>();
            }

            return _lazyGlobalizationService;
        }

        protected MITEBEX_ICultureNamesList GetSupportedCultures()
        {
            MITEBEX_GlobalizationService srv = this.GetGlobalizationService();

            return srv.SupportedCultures;
        }

        private static MITEBEX_GlobalizationService _lazyGlobalizationService;

        #endregion

        #endregion 

        #region security



        public MITEBEX_IIdentityProfile Identity
        {
            get
            {
                if (this._lazyIdentity == null)
                {
                    this._lazyIdentity = MITEBEX_IdentityProfileFactory.GetNewInstance(this.Context.User, (MITEBEX_IService)this.SystemCore, false);
                }
                return this._lazyIdentity;
            }
        }

        protected void ExecuteJSFunction(String functionName, String arguments)
        {
            if (!Page.ClientScript.IsStartupScriptRegistered(functionName))
            {
                String jsCode = functionName + "(" + arguments + ");";
                Page.ClientScript.RegisterStartupScript(
                    typeof(MITEBEX_BaseUserControl),
                    functionName,
                    "try{" + jsCode + "}catch(e){window.alert(e.message);}", true);
            }

        }

        /// <summary>
        /// Gets the reload data after save.
        /// </summary>
        protected virtual bool GetReloadDataAfterSave()
        {
            return false;
        }

        /// <summary>
        /// Gets the reload page after save.
        /// </summary>
        protected virtual bool GetReloadPageAfterSave()
        {
            return false;
        }

        #endregion

        /// <summary>
        /// Raises the <see cref="E:System.Web.UI.Control.Error"/> event.
        /// </summary>
        /// <param name="e">An <see cref="T:System.EventArgs"/> object that contains the event data.</param>
        protected override void OnError(EventArgs e)
        {
            if (_log.IsErrorEnabled)
            {
                _log.Error("Error");
            }

            base.OnError(e);

        }

        /// <summary>
        /// Raises the <see cref="E:System.Web.UI.Control.Load"/> event.
        /// </summary>
        /// <param name="e">An <see cref="T:System.EventArgs"/> object that contains the event data.</param>
        protected override void OnLoad(EventArgs e)
        {
            if (_log.IsDebugEnabled)
            {
                _log.Debug("OnLoad");
            }

            try
            {
                base.OnLoad(e);

                if (this.Enabled)
                {
                    // check the working context
                    this.InitializeWorkingContext();
                    this.CheckWorkingContext();

                    // check the security context
                    this.CheckSecurityContext();

                    this.PostBackInsensitiveLoad();

                    if (base.IsPostBack)
                    {
                        if (this.ReloadOpenerOnPostBack)
                        {
                            this.ReloadOpenerPage();
                        }

                        this.ProcessPostBack();
                    }
                    // otherwise this is the 1st time we enter this page
                    else
                    {
                        // let us fill the data that need to be shown in this page
                        this.LoadData(Identity);
                    }
                }
            }
            catch (MITEBEX_SecurityException se)
            {
                _log.Error(se);
                Response.Redirect("~/");
            }
            catch (MITEBEX_WorkingContextException wce)
            {
                _log.Error(wce);
                Response.Redirect("~/");
            }

        }

        /// <summary>
        /// Initializes the working context.
        /// </summary>
        protected virtual void InitializeWorkingContext()
        {
        }

        /// <summary>
        /// Loads what is needed both on the first request and on postbacks.
        /// </summary>
        protected virtual void PostBackInsensitiveLoad()
        {
        }

        protected override void Render(HtmlTextWriter writer)
        {
            if (this.ErrorsOccurred)
            {
                this.RenderErrors(writer);
            }
            else
            {
                base.Render(writer);
            }
        }

        #region security
        protected virtual void CheckWorkingContext()
        {
            if (this.SystemCore == null)
            {
                throw new MITEBEX_WorkingContextException(341L, "The core is null");
            }
        }

        protected virtual void CheckSecurityContext()
        {

        }

        protected void ThrowSecurityException(MITEBEX_AuthorizationAction auth, String operation)
        {
            throw new MITEBEX_AuthorizationException(1166L, this.Identity, operation, this, auth, "ThrowSecurityException", "URL=" + this.Page.Request.Url);
        }

        #endregion

        /// <summary>
        /// Handles the given exception.
        /// </summary>
        /// <param name="ecc0">The exception to render instead of the control.</param>
        protected void HandleError(Exception ecc0)
        {
            this._lastError = ecc0;
        }

        private void RenderErrors(HtmlTextWriter writer)
        {
            MITEBEX_HeaderBox eb = new MITEBEX_HeaderBox();

            eb.ID = "ErrorBox";

            eb.CssClass = "ToolBox";
            eb.TitleCssClass = "ToolBoxTitle";
            eb.BodyCssClass = "ToolBoxBody";
            eb.FooterCssClass = "ToolBoxFooter";

            if (this._lastError != null)
            {
                if (this._lastError is MITEBEX_AuthorizationException)
                {
                    eb.Title = global::FenbeLix.Properties.Resources.MITEBEX_BaseUserControl_AuthorizationException_Title;
                    if (this.Identity != null)
                    {
                        eb.Description = String.Format(global::FenbeLix.Properties.Resources.MITEBEX_BaseUserControl_AuthorizationExceptionUIMessage, this.Identity, this.ClientID);
                    }
                    else
                    {
                        eb.Description = String.Format(global::FenbeLix.Properties.Resources.MITEBEX_BaseUserControl_AuthorizationExceptionUIMessageAnonymous, this.ClientID);
                    }
                }
                else
                {
                    eb.Title = global::FenbeLix.Properties.Resources.MITEBEX_BaseUserControl_UnexpectedError_Title;
                    if (this.Identity != null)
                    {
                        eb.Description = String.Format(global::FenbeLix.Properties.Resources.MITEBEX_BaseUserControl_UnexpectedErrorUIMessage, this.Identity, this.ClientID);
                    }
                    else
                    {
                        eb.Description = String.Format(global::FenbeLix.Properties.Resources.MITEBEX_BaseUserControl_UnexpectedErrorUIMessageAnonymous, this.ClientID);
                    }
                }
                if ((this.SystemCore != null && this.SystemCore.DebugMode) || (this.Identity != null && this.Identity.IsInRoleAdministrators))
                {
                    eb.FooterText = MITEBEX_UtilsHTML.XHTMLEncode(this._lastError.ToString(),true);
                }
                else
                {
                    eb.FooterText = MITEBEX_UtilsHTML.XHTMLEncode(MITEBEX_UtilsReflection.Describe(this._lastError), true);
                }
            }

            eb.RenderControl(writer);
        }

        protected void ReloadPage()
        {
            if (!Page.ClientScript.IsClientScriptBlockRegistered("reloadMe"))
            {
                Page.ClientScript.RegisterClientScriptBlock(
                    typeof(MITEBEX_BaseUserControl),
                    "reloadMe",
                    "try{if(window.document)window.document.location.href='" + HttpUtility.JavaScriptStringEncode(Request.Url.AbsoluteUri) + "';}catch(e){}", true);
            }
        }

        protected void ReloadOpenerPage()
        {
            if (!Page.ClientScript.IsClientScriptBlockRegistered("reloadOpener"))
            {
                Page.ClientScript.RegisterClientScriptBlock(
                    typeof(MITEBEX_BaseUserControl),
                    "reloadOpener",
                    this.GetReloadOpenerScript(), true);
            }
        }

        protected virtual String GetReloadOpenerScript()
        {
            return "try{if(window.opener)window.opener.location.reload(true);}catch(e){}";
        }

        protected void NavigatePageToHome()
        {
            this.NavigatePage(this.ApplicationLocationDescriptor.ApplicationUrl);
        }

        protected void NavigatePage(Uri url)
        {
            if (url == null)
            {
                this.NavigatePage((String)null);
            }
            else
            {
                this.NavigatePage(url.ToString());
            }
        }

        protected void NavigatePage(String url)
        {
            if (!Page.ClientScript.IsClientScriptBlockRegistered("navigateMe"))
            {
                Page.ClientScript.RegisterClientScriptBlock(
                    typeof(MITEBEX_BaseUserControl),
                    "navigateMe",
                    "try{if(window.document)window.document.location.href='" + HttpUtility.JavaScriptStringEncode(url) + "';}catch(e){}", true);
            }
        }

        protected void NavigateOpenerPageToHome()
        {
            this.NavigateOpenerPage(this.ApplicationLocationDescriptor.ApplicationUrl.ToString());
        }

        protected void NavigateOpenerPage(String url)
        {
            if (!Page.ClientScript.IsClientScriptBlockRegistered("navigateOpener"))
            {
                Page.ClientScript.RegisterClientScriptBlock(
                    typeof(MITEBEX_BaseUserControl),
                    "navigateOpener",
                    "try{if(window.opener)window.opener.location.href='" + HttpUtility.JavaScriptStringEncode(url) + "';}catch(e){}", true);
            }
        }

        /// <summary>
        /// Closes the window.
        /// </summary>
        protected void ClosePage()
        {
            if (!this.Page.ClientScript.IsClientScriptBlockRegistered("closeMe"))
            {
                this.Page.ClientScript.RegisterClientScriptBlock(
                    typeof(MITEBEX_BaseUserControl),
                    "closeMe",
                    "try{window.close();}catch(e){window.status=e.message;}", true);
            }
        }

        /// <summary>
        /// Shows the alert window.
        /// </summary>
        /// <param name="txt">The TXT.</param>
        protected void ShowAlertWindow(String txt)
        {
            if (!this.Page.ClientScript.IsClientScriptBlockRegistered("showAlertWindow"))
            {
                this.Page.ClientScript.RegisterClientScriptBlock(
                    typeof(MITEBEX_BaseUserControl),
                    "showAlertWindow",
                    MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForGetWindowAlert(txt),
                    true);
            }
        }

        /// <summary>
        /// Opens the child window.
        /// </summary>
        /// <param name="url">The URL.</param>
        protected void OpenChildWindow(string url)
        {
            this.OpenChildWindow(url, this.Page.Title + "_popup", "resizable,scrollbars");
        }

        /// <summary>
        /// Opens the child window.
        /// </summary>
        /// <param name="url">The URL.</param>
        /// <param name="title">The title.</param>
        /// <param name="options">A string indicating whether to look, feel and behave options for the new window.</param>
        protected void OpenChildWindow(String url, String title, String options)
        {
            if (!this.Page.ClientScript.IsClientScriptBlockRegistered("openChildWindow"))
            {
                this.Page.ClientScript.RegisterClientScriptBlock(
                    typeof(MITEBEX_BaseUserControl), "openChildWindow",
                    MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForGetWindowOpen(url, options), true);
            }
        }

        /// <summary>
        /// Safes the redirect.
        /// </summary>
        /// <param name="ub">The ub.</param>
        protected void SafeRedirect(MITEBEX_UrlBuilder ub)
        {
            this.SafeRedirect(ub.ToString());
        }

        /// <summary>
        /// Safes the redirect.
        /// </summary>
        /// <param name="u">The url.</param>
        protected void SafeRedirect(Uri u)
        {
            this.SafeRedirect(u.AbsoluteUri);
        }

        /// <summary>
        /// Safes the redirect.
        /// </summary>
        /// <param name="url">The url.</param>
        protected void SafeRedirect(string url)
        {
            // use "false" so the execution isn't ended: ending it inside a thread makes the server-runtime throw internal exceptions.
            Response.Redirect(url, false);
        }

        /// <summary>
        /// Redirects to home.
        /// </summary>
        protected void RedirectHome()
        {
            this.Response.Redirect("~/");
        }

        /// <summary>
        /// Safeses the redirect home.
        /// </summary>
        protected void SafeRedirectHome()
        {
            this.SafeRedirect("~/");
        }

        #region saving
        public void SaveData()
        {
            this.SaveData(this.SaveMode, this.Identity);
        }

        public void SaveData(MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity)
        {
            if (!this.CanSave)
            {
                throw new MITEBEX_SaveException(1226L, this, "Can't save the current object, because the serialization support doesn't allow to proceed: " + this.ToString());
            }
            try
            {
                // --------------------- start of transaction

                // 1. check for environment
                this.CheckWorkingContext();

                // 2. check for security
                this.CheckSecurityContext();


                // 3. event
                // 3.a data pre-saving event
                this.OnPreSavingContentsData(null);

                // 4. now pre-save all resources
                this.PreSaveContentsData();


                // 5. event
                // 5.a data pre-saved event
                this.OnPreSavedContentsData(null);


                // 6. check for environment after pre-saving
                this.CheckWorkingContext();

                // 7. event
                // 7.a data saving event
                this.OnSavingContentsData(null);


                // 8. save all our data
                this.SaveContentsData();

                // 9. event
                // 9.a data saved event
                this.OnSavedContentsData(null);



                // 10. check for environment after having saved
                this.CheckWorkingContext();

                // 11. event
                // 11.a data post-saving event
                this.OnPostSavingContentsData(null);


                // 12. after our save beging completed, release temporary resources
                this.PostSaveContentsData();


                // 13. event
                // 13.a data post-saved event
                this.OnPostSavedContentsData(null);

                // --------------------- end of transaction
            }
            catch (MITEBEX_SecurityException se)
            {
                _log.Error(se);
                Response.Redirect("~/");
            }
            catch (MITEBEX_WorkingContextException wce)
            {
                _log.Error(wce);
                Response.Redirect("~/");
            }
        }

        public Boolean CanSave
        {
            get { return true; }
        }


        /// <summary>
        /// Method executed just before invocation of the serialization (the EXISTING serialization state will be destroyed).
        /// </summary>	
        protected virtual void PreSaveContentsData()
        {
        }

        /// <summary>
        /// Method responsible to actually invoke the serialization implementation.
        /// </summary>
        protected virtual void SaveContentsData()
        {
        }

        /// <summary>
        /// Method executed just after completing the invocation of the serialization (the EXISTING serialization state will be arranged back).
        /// </summary>
        protected virtual void PostSaveContentsData()
        {
            if(this.ReloadDataAfterSave)
            {
                this.LoadData(this.Identity);
            }
        }

        /// <summary>
        /// Called when [pre saving contents data].
        /// </summary>
        /// <param name="evt">The evt.</param>
        protected virtual void OnPreSavingContentsData(MITEBEX_Event evt)
        {
            if (this.SaveData_PreSavingContentsData != null)
            {
                this.SaveData_PreSavingContentsData(this, evt);
            }
        }

        /// <summary>
        /// Called when [pre saved contents data].
        /// </summary>
        /// <param name="evt">The evt.</param>
        protected virtual void OnPreSavedContentsData(MITEBEX_Event evt)
        {
            if (this.SaveData_PreSavedContentsData != null)
            {
                this.SaveData_PreSavedContentsData(this, evt);
            }
        }

        /// <summary>
        /// Called when [saving contents data].
        /// </summary>
        /// <param name="evt">The evt.</param>
        protected virtual void OnSavingContentsData(MITEBEX_Event evt)
        {
            if (this.SaveData_SavingContentsData != null)
            {
                this.SaveData_SavingContentsData(this, evt);
            }
        }

        /// <summary>
        /// Called when [saved contents data].
        /// </summary>
        /// <param name="evt">The evt.</param>
        protected virtual void OnSavedContentsData(MITEBEX_Event evt)
        {
            if (this.SaveData_SavedContentsData != null)
            {
                this.SaveData_SavedContentsData(this, evt);
            }
        }

        /// <summary>
        /// Called when [post saving contents data].
        /// </summary>
        /// <param name="evt">The evt.</param>
        protected virtual void OnPostSavingContentsData(MITEBEX_Event evt)
        {
            if (this.SaveData_PostSavingContentsData != null)
            {
                this.SaveData_PostSavingContentsData(this, evt);
            }
        }

        /// <summary>
        /// Called when [post saved contents data].
        /// </summary>
        /// <param name="evt">The evt.</param>
        protected virtual void OnPostSavedContentsData(MITEBEX_Event evt)
        {
            if (this.SaveData_PostSavedContentsData != null)
            {
                this.SaveData_PostSavedContentsData(this, evt);
            }
        }


        /// <summary>
        /// Stubbed method to be inherited to override the default processing of postbacks into data sources.
        /// </summary>
        protected virtual void ProcessPostBack()
        {
        }

        #endregion

        #region loading

        public void LoadData(MITEBEX_IIdentityProfile identity)
        {
            // --------------------- start of transaction
            // check for our environment
            this.CheckWorkingContext();

            // check for our security
            this.CheckSecurityContext();


            // event
            this.OnPreLoadingData(null);

            // 1. now pre-load all resources
            this.PreLoadContentsData();


            // 2. event
            this.OnPreLoadedData(null);


            // 3. check for environment after pre-loading
            this.CheckWorkingContext();


            // 4. event
            this.OnLoadingContentsData(null);


            // 5. get all our data
            this.LoadContentsData();

            // 6. event
            this.OnLoadedContentsData(null);


            // 7. check for environment after loading
            this.CheckWorkingContext();


            // 8. event
            this.OnPostLoadingContentsData(null);


            // 9. after our load beging completed, release temporary resources
            this.PostLoadContentsData();


            // 10. event
            this.OnPostLoadedContentsData(null);
            // --------------------- end of transaction
        }

        /// <summary>
        /// Called when [post loaded contents data].
        /// </summary>
        /// <param name="evt">The evt.</param>
        protected virtual void OnPostLoadedContentsData(MITEBEX_Event evt)
        {
            if (this.LoadData_PostLoaded != null)
            {
                this.LoadData_PostLoaded(this, evt);
            }
        }

        /// <summary>
        /// Called when [post loading contents data].
        /// </summary>
        /// <param name="evt">The evt.</param>
        protected virtual void OnPostLoadingContentsData(MITEBEX_Event evt)
        {
            if (this.LoadData_PostLoading != null)
            {
                this.LoadData_PostLoading(this, evt);
            }
        }

        /// <summary>
        /// Called when [loaded contents data].
        /// </summary>
        /// <param name="evt">The evt.</param>
        protected virtual void OnLoadedContentsData(MITEBEX_Event evt)
        {
            if (this.LoadData_LoadedContentsData != null)
            {
                this.LoadData_LoadedContentsData(this, evt);
            }
        }


        /// <summary>
        /// Called when [loading contents data].
        /// </summary>
        /// <param name="evt">The evt.</param>
        protected virtual void OnLoadingContentsData(MITEBEX_Event evt)
        {
            if (this.LoadData_LoadingContentsData != null)
            {
                this.LoadData_LoadingContentsData(this, evt);
            }
        }

        /// <summary>
        /// Called when [pre loaded data].
        /// </summary>
        /// <param name="evt">The evt.</param>
        protected virtual void OnPreLoadedData(MITEBEX_Event evt)
        {
            if (this.LoadData_PreLoaded != null)
            {
                this.LoadData_PreLoaded(this, evt);
            }
        }

        /// <summary>
        /// Called when [pre loading data].
        /// </summary>
        /// <param name="evt">The evt.</param>
        protected virtual void OnPreLoadingData(MITEBEX_Event evt)
        {
            if (this.LoadData_PreLoading != null)
            {
                this.LoadData_PreLoading(this, evt);
            }
        }

        /// <summary>
        /// Method executed just before invocation of the deserialization (the EXISTING deserialization state will be discarded).
        /// </summary>	
        protected virtual void PreLoadContentsData()
        {

        }

        /// <summary>
        /// Method responsible to actually invoke the deserialization implementation.
        /// </summary>
        protected virtual void LoadContentsData()
        {

        }

        /// <summary>
        /// Method executed just after completing the invocation of the deserialization (the EXISTING deserialization state will be arranged back).
        /// </summary>
        protected virtual void PostLoadContentsData()
        {

        }

        #endregion

        #region MITEBEX_IHasSystemCore implementation

        [Browsable(false)]
        public MITEBEX_IWebSystemCore SystemCore
        {
            get
            {
                return (MITEBEX_IWebSystemCore)MITEBEX_SystemCoreHost.SystemCore;
            }
        }

        #endregion

        #region MITEBEX_IServiceProvider implementation

        public MITEBEX_IService FindService(MITEBEX_ICode c)
        {
            if (this.SystemCore == null)
            {
                return null;
            }

            return this.SystemCore.FindService(c);
        }

        public MITEBEX_IService FindService(String c)
        {
            if (this.SystemCore == null)
            {
                return null;
            }

            return this.SystemCore.FindService(c);
        }

        public MITEBEX_IService[] GetAttachedServices()
        {
            if (this.SystemCore == null)
            {
                return null;
            }

            return this.SystemCore.GetAttachedServices();
        }

        public MITEBEX_IService FindService(Type t)
        {
            if (this.SystemCore == null)
            {
                return null;
            }

            return this.SystemCore.FindService(t);
        }

        public T FindService<T>() where T : MITEBEX_IService
        {
            if (this.SystemCore == null)
            {
                return (T)(Object)null;
            }

            return this.SystemCore.FindService<T>();
        }

        public MITEBEX_IService FindService(Predicate<MITEBEX_IService> match)
        {
            if (this.SystemCore == null)
            {
                return null;
            }

            return this.SystemCore.FindService(match);
        }

        #endregion

        #region nullable fields
        private MITEBEX_ApplicationLocationDescriptor _lazyApplicationLocationDescriptor;
        private MITEBEX_IIdentityProfile _lazyIdentity;

        private Exception _lastError;

        private MITEBEX_NavigationMenuManager _lazyMenuManager;

        #endregion
    }

}
