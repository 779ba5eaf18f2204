using System.Web;
using System.Web.UI.WebControls;

using FenreTix.Classes.Utils;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    ///     The selectability menu extender provaider for MITEBEX_MenuExtender.
    /// </summary>
    public class MITEBEX_SelectabilityMenuExtender : MITEBEX_MenuExtender
    {
        /// <summary>
        ///     MITEBEX_SelectabilityMenuExtender constructor method.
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
        public MITEBEX_SelectabilityMenuExtender(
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
            bool selectabilityBool = GetSelectability(e);
            e.Selectable = selectabilityBool;
        }

        /// <summary>
        ///     The SelectabilityAttributeName property getter.
        /// </summary>
        public string SelectabilityAttributeName
        {
            get { return "selectable"; }
        }

        /// <summary>
        ///     Gets the selectability of a given menu item.
        /// </summary>
        /// <param name="e">
        ///     The menu item.
        /// </param>
        /// <returns>
        ///     The selectability value.
        /// </returns>
        public bool GetSelectability(MenuItem e)
        {
            if ((e != null) &&
                (e.DataItem != null))
            {
                return
                    MITEBEX_Utils.SafeCastToBool(
                        ((SiteMapNode)e.DataItem)
                        [SelectabilityAttributeName],
                        true);
            }

            return true;
        }
    }
}
