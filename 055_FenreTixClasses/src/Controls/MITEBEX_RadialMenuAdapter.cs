using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.Adapters;

namespace FenreTix.Classes.Controls
{
    public class MITEBEX_RadialMenuAdapter : MenuAdapter
    {
        private MITEBEX_WebControlAdapterExtender _extender;

        private MITEBEX_WebControlAdapterExtender Extender
        {
            get
            {
                if ((_extender == null && Control != null) || (_extender != null && Control != _extender.AdaptedControl))
                {
                    _extender = new MITEBEX_WebControlAdapterExtender(Control);
                }
                return _extender;
            }
        }

        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            if (Extender.AdapterEnabled)
            {
                RegisterScripts();
            }
        }

        private void RegisterScripts()
        {
            Page.ClientScript.RegisterClientScriptResource(GetType(), "FenbeLix.FenreTix.Resources.JS.MITEBEX_RadialMenuAdapter.js");
        }

        #region Rendering methods
        protected override void RenderBeginTag(HtmlTextWriter writer)
        {
            if (Extender.AdapterEnabled)
            {
                writer.AddAttribute("id", "menu");
                writer.RenderBeginTag(HtmlTextWriterTag.Div);
            }
            else
            {
                base.RenderBeginTag(writer);
            }
        }

        protected override void RenderEndTag(HtmlTextWriter writer)
        {
            if (Extender.AdapterEnabled)
            {
                writer.RenderEndTag();
                return;
            }
            base.RenderEndTag(writer);
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            if (Extender.AdapterEnabled)
            {
                // Increase HTML indent for the rendered items
                writer.Indent++;

                // Output the menu items
                BuildItems(Control.Items, true, writer);

                writer.Indent--;

                // Newline
                writer.WriteLine();
            }
            else
            {
                // Render original ASP.NET menu items
                base.RenderContents(writer);
            }
        }

        /// <summary>
        /// Build the inner list items.
        /// </summary>
        private void BuildItems(MenuItemCollection items, bool isRoot, HtmlTextWriter writer)
        {
            if (items.Count > 0)
            {
                writer.Indent++;

                // Loop through items at this level
                foreach (MenuItem item in items)
                {
                    BuildItem(item, writer);
                }

                writer.Indent--;
            }
        }

        /// <summary>
        /// Construct an item in the menu.
        /// </summary>
        private void BuildItem(MenuItem item, HtmlTextWriter writer)
        {
            Menu menu = Control;

            if ((menu != null) && (item != null) && (writer != null))
            {
                // Should the item be a link or just text?
                if (IsLink(item) &&
                    !(item.ChildItems != null && item.ChildItems.Count != 0))
                {
                    // Markup: <a href="">Text</a>
                    writer.WriteBeginTag("a");
                    if (!String.IsNullOrEmpty(item.NavigateUrl))
                    {
                        writer.WriteAttribute("href", Page.Server.HtmlEncode(menu.ResolveClientUrl(item.NavigateUrl)));
                    }
                    writer.Write('>');
                    writer.Write(item.Text);
                    writer.WriteEndTag("a");
                    return;
                }
                else
                {
                    // Markup: <div>Text</div>
                    writer.RenderBeginTag("div");
                    writer.Write(item.Text);
                }

                // Are there any child items to display?
                if (item.ChildItems != null &&
                    item.ChildItems.Count > 0)
                {
                    BuildItems(item.ChildItems, false, writer);
                }

                // Close the tag of this item
                writer.RenderEndTag();
            }
        }

        /// <summary>
        /// Checks if the item should be a link.
        /// Only link if the item is enabled, selectable and has a link.
        /// </summary>
        private bool IsLink(MenuItem item)
        {
            return item != null && item.Enabled &&
                !String.IsNullOrEmpty(item.NavigateUrl) &&
                item.Selectable;
        }

        /// <summary>
        /// Gets the css class of the given menu item.
        /// </summary>
        private string GetItemClass(Menu menu, MenuItem item)
        {
            // Some default to start off with, init on what we know about the item.
            string cssClass = "AspNet-Menu-NonLink";
            if (item != null)
            {
                // If it is a template, then the text area will not have any class.
                if ((item.Depth < menu.StaticDisplayLevels && menu.StaticItemTemplate != null) || (item.Depth >= menu.StaticDisplayLevels && menu.DynamicItemTemplate != null))
                {
                    cssClass = "AspNet-Menu-Template";
                }
                else if (IsLink(item))
                {
                    cssClass = "AspNet-Menu-Link";
                }

                // Append on selection style
                string scssClass = GetSelectStatusClass(item);
                if (!String.IsNullOrEmpty(scssClass))
                {
                    cssClass = cssClass + " " + scssClass;
                }
            }
            return cssClass;
        }

        /// <summary>
        /// For a given menu item, this function will check the selected item to see
        /// where the item sits if at all, in the selected tree path.  Returns the css class that
        /// represents the item state.
        /// </summary>
        private string GetSelectStatusClass(MenuItem item)
        {
            string cssSelectStatusClass = String.Empty;
            if (item.Selected)
            {
                // Item is selected, its the one exactly
                cssSelectStatusClass += " AspNet-Menu-Selected";
            }
            else if (IsChildItemSelected(item))
            {
                // Indicates a child of this item is currently selected.
                cssSelectStatusClass += " AspNet-Menu-ChildSelected";
            }
            else if (IsParentItemSelected(item))
            {
                // The any of the item's parents are currently selected.
                cssSelectStatusClass += " AspNet-Menu-ParentSelected";
            }

            return cssSelectStatusClass;
        }

        /// <summary>
        /// Checks to see if any of the child items are selected.
        /// </summary>
        private bool IsChildItemSelected(MenuItem item)
        {
            bool isChildSelected = false;
            if (item != null && item.ChildItems != null)
            {
                isChildSelected = IsChildItemSelected(item.ChildItems);
            }
            return isChildSelected;
        }

        /// <summary>
        /// Checks to see if any of the items passed in or any of the child items, are selected.
        /// </summary>
        private bool IsChildItemSelected(MenuItemCollection items)
        {
            bool isChildSelected = false;
            if (items != null)
            {
                foreach (MenuItem item in items)
                {
                    if (item.Selected || IsChildItemSelected(item.ChildItems))
                    {
                        isChildSelected = true;
                        break;
                    }
                }
            }
            return isChildSelected;
        }

        /// <summary>
        /// Checks to see if any of the parent items are selected.
        /// </summary>
        private bool IsParentItemSelected(MenuItem item)
        {
            bool isParentSelected = false;
            if (item != null && item.Parent != null)
            {
                if (item.Parent.Selected)
                {
                    isParentSelected = true;
                }
                else
                {
                    isParentSelected = IsParentItemSelected(item.Parent);
                }
            }
            return isParentSelected;
        }
        #endregion
    }
}
