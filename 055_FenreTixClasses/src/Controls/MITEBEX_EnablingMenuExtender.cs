/*
 * Sets each bound menu item's Enabled flag from the "enabled" attribute of its site map node.
 */
namespace FenreTix.Classes.Controls
{
    using System.Web;
    using System.Web.UI.WebControls;
    using FenreTix.Classes.Security;
    using FenreTix.Classes.Services;
    using FenreTix.Classes.Utils;

    public class MITEBEX_EnablingMenuExtender : MITEBEX_MenuExtender
    {
        public MITEBEX_EnablingMenuExtender(MITEBEX_IService ownerSSS, bool enabled, HttpContext context) : base(ownerSSS, enabled, context)
        {
        }

        protected override void MenuItemDataBound(object sender, MenuItem e, MITEBEX_IIdentityProfile identity)
        {
            // Items without a bound node keep their current Enabled state.
            if (e == null || e.DataItem == null)
            {
                return;
            }
            // True is passed to SafeCastToBool as its fallback value.
            bool enabled = MITEBEX_Utils.SafeCastToBool(((SiteMapNode)e.DataItem)["enabled"], true);
            e.Enabled = enabled;
        }
    }
}
