/*
 * Licence area of the plugin info panel. Nothing hands it a licence in this library, so it shows
 * that no licence is loaded.
 */
using System.Windows.Controls;

namespace Due.Windows.Wpf
{
    public class Due_PluginLicenseManagerWpfControl : UserControl
    {
        public Due_PluginLicenseManagerWpfControl()
        {
            this.Content = new TextBlock { Text = "Nessuna licenza caricata" };
        }
    }
}
