using System;
using System.Windows;
using System.Windows.Controls;
using log4net;

namespace Due.Utils
{
    public static class Due_WPFUtils
    {
        /// <summary>
        /// Logs the error and shows it in a message box.
        /// </summary>
        public static void GuiErrorMessageBox(ILog log, string title, string message, Exception ex)
        {
            if (log != null)
            {
                log.Error(message, ex);
            }
            MessageBox.Show(message + (ex != null ? Environment.NewLine + ex.Message : string.Empty), title, MessageBoxButton.OK, MessageBoxImage.Error);
        }

        /// <summary>
        /// Adds a check box for the item (kept in its Tag) to the children.
        /// </summary>
        public static CheckBox AddNewCheckBox(UIElementCollection children, string text, object tag, bool isChecked, string toolTip)
        {
            var chk = new CheckBox { Content = text, Tag = tag, IsChecked = isChecked, ToolTip = toolTip };
            children.Add(chk);
            return chk;
        }
    }
}
