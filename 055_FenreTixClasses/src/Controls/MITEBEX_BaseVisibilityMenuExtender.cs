using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using System.Web;
using System.Web.UI.WebControls;

namespace FenreTix.Classes.Controls
{
    public abstract class MITEBEX_BaseVisibilityMenuExtender : MITEBEX_MenuExtender
    {
        /// <summary>
        /// Check whether the current menu item has some logic dependent upon 
        /// its state that determines whether this should be hidden or not.
        /// </summary>
        /// <param name="e"></param>
        /// <param name="argument"></param>
        /// <returns></returns>
        protected abstract bool CheckVisibilityConditions(MenuItem e, object argument);

        /// <summary>
        /// Initializes a new instance
        /// </summary>
        /// <param name="ownerSSS"></param>
        /// <param name="enabled"></param>
        /// <param name="context"></param>
        protected MITEBEX_BaseVisibilityMenuExtender(MITEBEX_IService ownerSSS, bool enabled, HttpContext context)
            : base(ownerSSS, enabled, context)
        {
        }

        /// <summary>
        /// Handles dynamic menu item visibility by checking
        /// the visibility conditions of the bound item
        /// </summary>
        /// <param name="sender">
        /// The currently bound menu instance. 
        /// All event handlers must return this. 
        /// Methods from this class rely and assume upon it that the sender is a menu instance.
        /// </param>
        /// <param name="e">
        /// The curentlty bound menu item.
        /// </param>
        /// <param name="identity"></param>
        protected override void MenuItemDataBound(object sender, MenuItem e, MITEBEX_IIdentityProfile identity)
        {
            var visibility = CheckVisibilityConditions(e, null);
            if (!visibility)
            {
                HideItem((Menu)sender, e);
            }
        }


        /// <summary>
        /// Removes a supplied menu item from the Menu instance.
        /// 
        /// </summary>
        /// <param name="menu">
        /// The currently bound menu instance. 
        /// All event handlers must return this. 
        /// Methods from this class rely and assume upon it that the sender is a menu instance.
        /// </param>
        /// <param name="e">
        /// The supplied menu item.
        /// </param>
        protected void HideItem(Menu menu, MenuItem e)
        {
            if (e.Parent != null)
            {
                e.Parent.ChildItems.Remove(e);
            }
            else
            {
                //remove root level item
                if (e.Selected)
                {
                    //do nothing; keep the item 
                    //because current page "should" 
                    //be a child of the item
                }
                else
                {
                    if (menu.Items.Contains( e))
                    {
                        menu.Items.Remove(e);
                    }
                    else
                    {
                        e.Text = string.Empty;
                        e.ImageUrl = string.Empty;
                        e.NavigateUrl = string.Empty;
                        e.Selectable = false;
                        e.Enabled = false;
                    }
                }
            }

        }
    }

}
