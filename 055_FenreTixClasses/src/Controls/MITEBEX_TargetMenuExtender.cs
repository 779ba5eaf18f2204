using System.Web;
using System.Web.UI.WebControls;

using FenreTix.Classes.Utils;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    ///     The target menu extender provaider for MITEBEX_MenuExtender.
    /// </summary>
    public class MITEBEX_TargetMenuExtender : MITEBEX_MenuExtender
    {
        /// <summary>
        ///     MITEBEX_TargetMenuExtender constructor method.
        /// </summary>
        /// <param name="ownerSSS">
        ///     The MITEBEX_IService to which this MITEBEX_MenuProvider will belong.
        /// </param>
        /// <param name="enabled">
        ///     Enable condition.
        /// </param>
        /// <param name="context">
        ///     The web context.
        /// </param>
        public MITEBEX_TargetMenuExtender(
           MITEBEX_IService ownerSSS,
            bool enabled,
            HttpContext context
            )
            : base(ownerSSS, enabled, context)
        { }

        /// <summary>
        ///     The MenuItemDataBound event handler.
        /// </summary>
        /// <param name="sender">
        ///     The event sender object.
        /// </param>
        /// <param name="e">
        ///     The MenuItem to be bound.
        /// </param>
        /// <param name="identity">
        ///     The user identity, for roles security purpose.
        /// </param>
        protected override void MenuItemDataBound(
            object sender,
            MenuItem e,
            MITEBEX_IIdentityProfile identity)
        {
            string targetFrame = GetTarget(e);
            string targetName = GetTargetName(e);
            string targetProperties = GetTargetProperties(e);

            if (!string.IsNullOrEmpty(targetFrame))
            {
                switch (targetFrame)
                {
                    case "JSFunction":
                        e.NavigateUrl =
                            string.Format(
                                "JavaScript:{0}('{1}','{2}');",
                                targetName,
                                e.NavigateUrl,
                                targetProperties);
                        break;
                    default:
                        e.Target = targetFrame;
                        break;
                }
            }
        }

        /// <summary>
        ///     The TargetAttributeName property getter.
        /// </summary>
        public string TargetAttributeName
        {
            get { return "target"; }
        }
         
        /// <summary>
        ///     The TargetNameAttributeName property getter.
        /// </summary>
        public string TargetNameAttributeName
        {
            get { return "targetName"; }
        }

        /// <summary>
        ///     The TargetPropertiesAttributeName property getter.
        /// </summary>
        public string TargetPropertiesAttributeName
        {
            get { return "targetProperties"; }
        }

        /// <summary>
        ///     Gets the target properties of a given menu item.
        /// </summary>
        /// <param name="e">
        ///     The menu item.
        /// </param>
        /// <returns>
        ///     The target properties string.
        /// </returns>
        public string GetTargetProperties(MenuItem e)
        {
            if ((e != null) &&
                (e.DataItem != null))
            {
                return
                    MITEBEX_Utils.SafeCastToString(
                        ((SiteMapNode)e.DataItem)
                        [TargetPropertiesAttributeName]);
            }

            return string.Empty;
        }

        /// <summary>
        ///     Gets the target name of a given menu item.
        /// </summary>
        /// <param name="e">
        ///     The menu item.
        /// </param>
        /// <returns>
        ///     The target name string.
        /// </returns>
        public string GetTargetName(MenuItem e)
        {
            if ((e != null) &&
                (e.DataItem != null))
            {
                return
                    MITEBEX_Utils.SafeCastToString(
                        ((SiteMapNode)e.DataItem)
                        [TargetNameAttributeName]);
            }

            return string.Empty;
        }

        /// <summary>
        ///     Gets the target of a given menu item.
        /// </summary>
        /// <param name="e">
        ///     The menu item.
        /// </param>
        /// <returns>
        ///     The target string.
        /// </returns>
        public string GetTarget(MenuItem e)
        {
            if ((e != null) &&
                (e.DataItem != null))
            {
                return
                    MITEBEX_Utils.SafeCastToString(
                        ((SiteMapNode)e.DataItem)
                        [TargetAttributeName]);
            }

            return string.Empty;
        }
    }
}
