using System;
using System.Windows;
using System.Windows.Controls;
using System.Diagnostics;
using log4net;


namespace Due.Utils
{
    public static class Due_DesignUtils
    {
        private static bool? _isDesignMode;
        private static ILog _log = LogManager.GetLogger((typeof(Due_DesignUtils)));

        public static bool IsDesignMode(object caller)
        {
            try
            {
                if (_isDesignMode == null)
                    // Devo controllare che il processo corrente sia rappresentato da Visual Studio
                    _isDesignMode = Process.GetCurrentProcess().ProcessName == "devenv";

                return (bool)_isDesignMode;
            }
            catch (Exception exc)
            {
                _log.Error(string.Format("IsDesignMode: {0}", exc), exc);

                // tutto quello che è meglio non accada mi manda in design mode
                return true;
            }
        }
    }
}
