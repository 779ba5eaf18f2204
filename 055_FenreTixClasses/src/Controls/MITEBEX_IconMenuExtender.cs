/*
 * Gives bound menu items an image taken from the "icon" attribute of their site map node;
 * GetIconUrl reads the attribute and MenuItemDataBound applies it.
 */
namespace FenreTix.Classes.Controls
{
    using System.Web;
    using System.Web.UI.WebControls;
    using FenreTix.Classes.Security;
    using FenreTix.Classes.Services;
    using FenreTix.Classes.Utils;

    public class MITEBEX_IconMenuExtender : MITEBEX_MenuExtender
    {
        public MITEBEX_IconMenuExtender(MITEBEX_IService ownerSSS, bool enabled, HttpContext context) : base(ownerSSS, enabled, context)
        {
        }

        protected override void MenuItemDataBound(object sender, MenuItem e, MITEBEX_IIdentityProfile identity)
        {
            var iconUrl = GetIconUrl(e);
            // An empty or missing icon leaves any existing ImageUrl untouched.
            if (!string.IsNullOrEmpty(iconUrl))
            {
                e.ImageUrl = iconUrl;
            }
        }

        public string IconAttributeName
        {
            get { return "icon"; }
        }

        public string GetIconUrl(MenuItem e)
        {
            if (e == null || e.DataItem == null)
            {
                return string.Empty;
            }

            // Assumes the menu is bound to a site map, so the data item is a SiteMapNode; other
            // data item types fail this cast.
            var node = ((SiteMapNode)e.DataItem);
            var iconUrl = MITEBEX_Utils.SafeCastToString(node[IconAttributeName]);
            return iconUrl;
        }
    }
}
