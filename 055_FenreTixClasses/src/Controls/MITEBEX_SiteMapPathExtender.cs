using log4net;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;
using System;
using System.Web;
using System.Web.UI.WebControls;
using FenreTix.Classes.Services;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// This class contains the common API implemented by custom site map path extenders.
    /// </summary>
    public abstract class MITEBEX_SiteMapPathExtender : MITEBEX_IAttach<SiteMapPath>,
        MITEBEX_IEnable,
        MITEBEX_IHasParent<MITEBEX_IService>
    {
        /// <summary>
        /// The logging framework available in this form
        /// </summary>
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_SiteMapPathExtender));

        /// <summary>
        /// This is the identity that is called while runs the auxilary methods of this extension class
        /// </summary>
        protected readonly MITEBEX_IIdentityProfile _identity = MITEBEX_IdentityProfile.CreateSuperAdministrator();

        /// <summary>
        /// Called when an item of the attached site map path has been data bound.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="item"></param>
        protected abstract void ItemDataBound(object sender, SiteMapNodeItem item);

        /// <summary>
        /// Called when an item of the attached site map path has been created.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="item"></param>
        protected abstract void ItemCreated(object sender, SiteMapNodeItem item);

        /// <summary>
        /// Called before the attached site map path is rendered.
        /// </summary>
        /// <param name="sender"></param>
        protected abstract void ItemPreRender(object sender);

        /// <summary>
        /// Initializes a new instance
        /// </summary>
        /// <param name="ownerSSS"></param>
        /// <param name="enabled"></param>
        /// <param name="context"></param>
        protected MITEBEX_SiteMapPathExtender(MITEBEX_IService ownerSSS, bool enabled, HttpContext context)
        {
            if (ownerSSS == null)
                throw new MITEBEX_ArgumentNullException(252, "ownerSSS", @"Cannot initialize a " + GetType() + " instance without a valid owner sub system");

            if (context == null)
                throw new MITEBEX_ArgumentNullException(1325, "context", @"Cannot initialize a " + GetType() + " instance without a valid context");

            Parent = ownerSSS;
            Enabled = enabled;
            Context = context;
        }

        /// <summary>
        /// The name of the attribute that contains the url
        /// </summary>
        public string UrlAttributeName
        {
            get { return "url"; }
        }

        /// <summary>
        /// Gets the url stored in the url attribute
        /// of the site map node bound to the menu item.
        /// </summary>
        /// <param name="e"></param>
        /// <returns></returns>
        public string GetUrl(MenuItem e)
        {
            if (e == null || e.DataItem == null)
                return string.Empty;
            return MITEBEX_Utils.SafeCastToString(((SiteMapNode) e.DataItem)[UrlAttributeName], string.Empty);
        }

        #region MITEBEX_IAttach Members
        /// <summary>
        /// Connects the events of the site map path to
        /// the appropriate handlers.
        /// </summary>
        /// <param name="item"></param>
        public void Attach(SiteMapPath item)
        {
            if (item == null)
                throw new MITEBEX_ArgumentNullException(253, "item", "Cannot use a null menu instance");

            item.ItemCreated += ItemCreatedEvent;
            item.ItemDataBound += ItemDataBoundEvent;
            item.PreRender += ItemPreRenderEvent;
        }

        protected virtual void ItemPreRenderEvent(object sender, EventArgs e)
        {
            if (Enabled)
                ItemPreRender(sender);
        }

        protected virtual void ItemDataBoundEvent(object sender, SiteMapNodeItemEventArgs e)
        {
            if (Enabled)
                ItemDataBound(sender, e.Item);
        }

        protected virtual void ItemCreatedEvent(object sender, SiteMapNodeItemEventArgs e)
        {
            if (Enabled)
                ItemCreated(sender, e.Item);
        }
        #endregion

        #region MITEBEX_IEnable Members
        public bool Enabled { get; set; }
        #endregion

        #region MITEBEX_IHasParent Members
        public MITEBEX_IService Parent { get; private set; }

        protected HttpContext Context { get; private set; }
        #endregion
    }
}
