using System;

namespace FenreTix.Classes.Globalization
{
    public class MITEBEX_DynamicResourcesManagerEventArgs : EventArgs
    {
        public MITEBEX_DynamicResourcesManagerEventArgs(MITEBEX_ILocaleManager localeManager)
        {
            LocaleManager = localeManager;
        }

        public MITEBEX_ILocaleManager LocaleManager { get; private set; }
    }
}
