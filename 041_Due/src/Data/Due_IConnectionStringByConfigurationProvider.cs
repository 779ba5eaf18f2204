/*
 * Exposes two getters that return configuration key strings, one for the connection string and one
 * for its type.
 */
namespace Due.Data
{
    public interface Due_IConnectionStringByConfigurationProvider
    {
        string GetConnectionStringConfigKey();
        string GetConnectionTypeStrConfigKey();
    }
}
