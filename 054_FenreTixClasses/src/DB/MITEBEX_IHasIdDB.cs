/*
 * Exposes a read-only integer database identifier, both through the IDDB property and through
 * getIdDB.
 */
namespace FenreTix.Classes.DB {    
public interface MITEBEX_IHasIdDB
	{
		int IDDB { 
			get; 
		}

		int getIdDB();
	}
}
