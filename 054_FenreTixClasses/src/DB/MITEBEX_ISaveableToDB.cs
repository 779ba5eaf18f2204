/*
 * Saves an object into the database and reports the outcome as a MITEBEX_DBOperationResult value.
 */
namespace FenreTix.Classes.DB {   
public interface MITEBEX_ISaveableToDB
    {
		MITEBEX_DBOperationResult saveIntoDB();
    }
}
