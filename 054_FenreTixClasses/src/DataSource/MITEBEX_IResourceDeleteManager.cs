/*
 * Deletes one resource, identified by its own code, from the item identified by another code.
 */
using FenreTix.Classes.Codes;


namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_IResourceDeleteManager
	{
		void DeleteResource(MITEBEX_ICode itemCode,MITEBEX_ICode resourceCode);
	}
}
