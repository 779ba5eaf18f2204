using log4net;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using System.Web;
using System.Web.UI.WebControls;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// This class contains the common API implemented by custom menu extenders.
    /// </summary>
    public abstract class MITEBEX_MenuExtender : MITEBEX_IAttach<Menu>,
        MITEBEX_IEnable,
        MITEBEX_IHasParent<MITEBEX_IService>
    {
        /// <summary>
        /// Logger
        /// </summary>
        protected static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_MenuExtender));
        /// <summary>
        /// This is the identity that is called while runs the auxilary methods of this extension class
        /// </summary>
        private readonly MITEBEX_IIdentityProfile _identity = MITEBEX_IdentityProfile.CreateSuperAdministrator();

        /// <summary>
        /// Initialize a menu extender instance
        /// </summary>
        /// <param name="ownerSSS"></param>
        /// <param name="enabled"></param>
        /// <param name="context"></param>
        protected MITEBEX_MenuExtender(MITEBEX_IService ownerSSS,bool enabled, HttpContext context)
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
        /// Abstract method that functions as a callback.
        /// Custom security extenders will provide custom logic hanlding the current menu item
        /// whether this should be a part of the final DOM tree or not.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <param name="identity"></param>
        protected abstract void MenuItemDataBound(object sender, MenuItem e, MITEBEX_IIdentityProfile identity);

        /// <summary>
        /// Adapter for base method (event signatures must not be overriden).
        /// It forwards the necessary calls to the methods within this instance
        /// 
        /// This method relies upon an instance of the identity, which
        /// encapsulates the role based access control for this menu extender business logic.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void m_MenuItemDataBound(object sender, MenuEventArgs e)
        {
            if (Enabled)
                MenuItemDataBound(sender, e.Item, _identity);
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
            return MITEBEX_Utils.SafeCastToString(((SiteMapNode)e.DataItem)[UrlAttributeName], string.Empty);
        }


        #region MITEBEX_IAttach Members
        /// <summary>
        /// Establishes logic for connecting menu items to 
        /// appropriate handler.
        /// </summary>
        /// <param name="item"></param>
        public void Attach(Menu item)
        {
            if (item == null)
                throw new MITEBEX_ArgumentNullException(253, "item", "Cannot use a null menu instance");
            item.MenuItemDataBound += m_MenuItemDataBound;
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
