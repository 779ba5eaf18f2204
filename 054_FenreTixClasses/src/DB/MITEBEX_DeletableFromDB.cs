/*
 * Lets an object delete its own database record, reporting success as bool rather than as a
 * MITEBEX_DBOperationResult.
 */
namespace FenreTix.Classes.DB {    
public interface MITEBEX_DeletableFromDB
    {
		bool deleteFromDB();
    }
}
