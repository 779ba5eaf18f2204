using System.Collections.Specialized;

namespace Due.Utils
{
    /// <summary>
    /// Interfaccia per un set di chiavi di configurazioni
    /// </summary>
    public interface Due_IHasSettingsCollection
    {
        /// <summary>
        /// Le chiavi devono token composto preso dalla configurazione.
        /// Le chiavi devono essere tutte univoche
        /// Esempio: <code>IDictionary instanceKeys</code> è un esempio di <code>StringCollection ManagerSettingsKeys</code>
        /// </summary>
        NameValueCollection ManagerConfigurationSettings { get; }
    }
}
