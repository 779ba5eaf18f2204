/*
 * Decides menu item visibility from the boolean "visibleOnPrimaryMenu" attribute of each bound
 * site map node, combined with a Visibility flag fixed at construction that defaults to true.
 */
namespace FenreTix.Classes.Controls
{
    using System.Web;
    using System.Web.UI.WebControls;
    using FenreTix.Classes.Services;
    using FenreTix.Classes.Utils;

    public class MITEBEX_VisibilityMenuExtender : MITEBEX_BaseVisibilityMenuExtender
    {
        private bool _visibility = true;

        public MITEBEX_VisibilityMenuExtender(MITEBEX_IService ownerSSS, bool enabled, bool visibility, HttpContext context) : base(ownerSSS, enabled, context)
        {
            _visibility = visibility;
        }

        public MITEBEX_VisibilityMenuExtender(MITEBEX_IService ownerSSS, bool enabled, HttpContext context) : base(ownerSSS, enabled, context)
        {
        }

        public bool Visibility
        {
            get
            {
                return this._visibility;
            }
        }

        /// <summary>
        /// Virtual so subclasses can name another attribute for this check.
        /// </summary>
        public virtual string VisibilityAttributeName
        {
            get
            {
                return "visibleOnPrimaryMenu";
            }
        }

        protected override bool CheckVisibilityConditions(MenuItem e, object argument)
        {
            if ((e == null) || (e.DataItem == null))
            {
                return true;
            }
            // The attribute result is matched against _visibility: with _visibility true the
            // result equals the attribute, and with false it is inverted, so an attribute of
            // "false" then yields true.
            bool visible = MITEBEX_Utils.SafeCastToBool(((SiteMapNode) e.DataItem)[this.VisibilityAttributeName], true);
            if (visible)
            {
                return this._visibility;
            }
            return (!this._visibility);
        }
    }
}
