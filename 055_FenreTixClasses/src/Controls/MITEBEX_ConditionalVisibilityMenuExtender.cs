/*
 * Makes menu visibility depend on whether a named site map attribute equals a given string,
 * instead of the fixed attribute read by the parent extender. The configured Visibility flag
 * decides the outcome: matching items take that flag, and non-matching items take its inverse.
 */
namespace FenreTix.Classes.Controls
{
    using System.Web;
    using System.Web.UI.WebControls;
    using FenreTix.Classes.Services;
    using FenreTix.Classes.Utils;

    public class MITEBEX_ConditionalVisibilityMenuExtender : MITEBEX_VisibilityMenuExtender
    {
        private string _attributeName = string.Empty;
        private string _value = string.Empty;

        public MITEBEX_ConditionalVisibilityMenuExtender(MITEBEX_IService ownerSSS, bool enabled, string attrName, string val, HttpContext context) : base(ownerSSS, enabled, context)
        {
            this._attributeName = attrName;
            this._value = val;
        }

        public MITEBEX_ConditionalVisibilityMenuExtender(MITEBEX_IService ownerSSS, bool enabled, bool visibility, string attrName, string val, HttpContext context) : base(ownerSSS, enabled, visibility, context)
        {
            this._attributeName = attrName;
            this._value = val;
        }

        protected override bool CheckVisibilityConditions(MenuItem e, object argument)
        {
            // Items without a site map node bound as data always pass the check.
            if ((e == null) || (e.DataItem == null))
            {
                return true;
            }
            string strA = MITEBEX_Utils.SafeCastToString(((System.Web.SiteMapNode) e.DataItem)[this._attributeName], string.Empty);
            // This is plain, case-sensitive string equality: with attribute "role", value "admin"
            // and Visibility true, a node with role="admin" yields true and one with role="Admin"
            // yields false.
            bool b = strA == this._value;
            if (b)
            {
                return this.Visibility;
            }
            return !this.Visibility;
        }

        public string AttributeName
        {
            get
            {
                return this._attributeName;
            }
            set
            {
                this._attributeName = value;
            }
        }

        /// <summary>
        /// Reports the configured attribute instead of the parent's fixed name, so readers of this
        /// property see the attribute actually tested.
        /// </summary>
        public override string VisibilityAttributeName
        {
            get
            {
                return this.AttributeName;
            }
        }

        public string Value
        {
            get
            {
                return this._value;
            }
            set
            {
                this._value = value;
            }
        }
    }
}
