using System.Collections.Specialized;
using Due.Windows.Forms;

namespace Due.Sys
{
    /// <summary>
    /// Gives the managers the settings collection the application handed to <see cref="Due_SettingsHandler"/>
    /// </summary>
    public class Due_ConfigurationManager : Due_IConfigurationManager
    {
        /// <summary>
        /// Gets the settings shared by all managers
        /// </summary>
        public NameValueCollection ManagerConfigurationSettings
        {
            get { return Due_SettingsHandler.CurrentSettingsForManagers; }
        }
    }
}
