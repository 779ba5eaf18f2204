using System;
using System.Data.SqlClient;

using Due.Globalization;
using Due.Sys;

namespace Due.Data
{
    public interface Due_IConnectionManager : Due_IBaseManager, Due_IDbConnectionProvider, Due_ILocalizedStringProvider
    {
        string ConnectionString { get; }

        string ConnectionType { get; }

        System.Data.IDbConnection GetNewConnection(Due_DbConnectionTypeAliases connectionType, Type containerType);

        /// <summary>
        /// forza l'impostazione su un provider esterno che sia un Due_IConnectionManager. Sarà il provider proveniente dall'esterno ad elargire le IDbConnection.
        /// Il passaggio di stato può essere verificato successivamente tramite la IsDelegatingConnectionGeneration.
        /// </summary>
        /// <param name="connProv"></param>
        void SetConnectionProvider(Due_IDbConnectionProvider connProv);

        /// <summary>
        /// se impostato su true indica che connectionString e connectionType sono impostati e definitivi.
        /// Qualsiasi impostazione su tale oggetto diventa inefficace finchè non verrà eseguito
        /// ClearGlobalConnectionString()
        /// </summary>
        bool IsDelegatingConnectionGeneration { get; }

        void CopyConnectionSettingsToConfiguration();

        /// <summary>
        /// ritorna una connessione per il database 'global', a prescindere dalla stringa di connessione
        /// </summary>
        /// <returns></returns>
        SqlConnection GetNewSqlConnection();

        void ClearGlobalConnectionString();

        int CommandTimeout { get; }
    }
}
