/*
 * Read-only contract exposing a ConnectionString property to consumers.
 */
using Due.Globalization;

namespace Due.Data
{
    public interface Due_IDbConnectionStringProvider
    {
        string ConnectionString { get; }
    }
}
