using System.Windows.Forms;
using System.Collections.Specialized;
using Due.Events;
using Due.Utils;
using Microsoft.Win32;
using Due.Data;
using log4net;

namespace Due.Windows.Forms
{
    public static class Due_SettingsHandler
    {
        private static NameValueCollection _lazySettingsForManagers;

        public static void Initialize(NameValueCollection settings)
        {
            _lazySettingsForManagers = settings;
        }

        public static NameValueCollection CurrentSettingsForManagers { get { return _lazySettingsForManagers; } }

        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_SettingsHandler));
    }
}
