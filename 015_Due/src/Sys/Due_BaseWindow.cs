/*
 * Base window of the WPF desktop host: the windows of this library derive from it.
 */
using System.Windows;

namespace Due.Sys
{
    public class Due_BaseWindow : Window
    {
        public Due_BaseWindow()
        {
            this.WindowStartupLocation = WindowStartupLocation.CenterOwner;
        }
    }
}
