/*
 * Creates a ribbon's application menu when it has none, and finds a direct child of a menu or menu
 * item by its Tag. Three extension overloads do the lookup, by the static type of the argument; all
 * three compare Tags by value.
 */
using System;
using System.Windows.Controls.Ribbon;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using System.Linq;

namespace Due.Windows.Wpf.RibbonBar
{
    public static class Due_RibbonBarUtils
    {
        /// <summary>
        /// EnsureApplicationMenu
        /// </summary>
        public static void EnsureApplicationMenu(System.Windows.Controls.Ribbon.Ribbon ribbon)
        {
            if (ribbon == null)
            {
                throw new ArgumentNullException("ribbon", "Cannot ensure an application menu for a null ribbon bar");
            }

            // An existing menu is left untouched, whatever its height; only a newly created one
            // gets a DropDownHeight of 300.
            if (ribbon.ApplicationMenu == null)
            {
                ribbon.ApplicationMenu = new RibbonApplicationMenu();
                ribbon.ApplicationMenu.DropDownHeight = 300;
            }
        }

        /// <summary>
        /// Returns the culture as a top level menu item based on its tag value
        /// </summary>
        public static RibbonApplicationMenuItem GetChildMenuItemByTagValue(this RibbonApplicationMenuItem rootCulturesMI, CultureInfo tagValue)
        {
            // Searches only direct children and returns the first whose Tag equals the culture by
            // value, or null when none does; Cast throws if any child is not a
            // RibbonApplicationMenuItem.
            return rootCulturesMI.Items.Cast<RibbonApplicationMenuItem>()
                .Where(i => Object.Equals(i.Tag, tagValue)).FirstOrDefault();
        }

        /// <summary>
        /// Returns the culture as a top level menu item based on its tag value
        /// </summary>
        public static RibbonApplicationMenuItem GetChildMenuItemByTagValue(this RibbonApplicationMenuItem rootCulturesMI, string tagValue)
        {
            return rootCulturesMI.Items.Cast<RibbonApplicationMenuItem>()
                .Where(i => Object.Equals(i.Tag, tagValue)).FirstOrDefault();
        }

        /// <summary>
        /// Returns the culture as a top level menu item based on its tag value
        /// </summary>
        public static RibbonApplicationMenuItem GetChildMenuItemByTagValue(this RibbonApplicationMenu rootCulturesMI, object tagValue)
        {
            // Tags are compared by value, so an equal copy such as another string with the same
            // text matches too.
            return rootCulturesMI.Items.Cast<RibbonApplicationMenuItem>()
                .Where(i => Object.Equals(i.Tag, tagValue)).FirstOrDefault();
        }
    }
}
