/*
 * Loads an object from the database by integer id or by string key, reporting the outcome as a
 * MITEBEX_DBOperationResult.
 */
namespace FenreTix.Classes.DB {    
public interface MITEBEX_ILoadableFromDB
    {
		MITEBEX_DBOperationResult loadFromDB(int id);
		MITEBEX_DBOperationResult loadFromDB(string key);
    }
}
