/*
 * Single-method contract that returns a System.Data.IDbConnection from GetNewConnection.
 */
namespace Due.Data
{
    public interface Due_IDbConnectionProvider
    {
        System.Data.IDbConnection GetNewConnection();
    }
}
