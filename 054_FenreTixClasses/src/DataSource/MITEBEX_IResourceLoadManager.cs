/*
 * Lists the resource codes attached to an item and finds one by its code, optionally producing a
 * new resource code when none matches.
 */
using FenreTix.Classes.Codes;


namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_IResourceLoadManager
	{
		MITEBEX_ICode[] GetAllResourcesCodes(MITEBEX_ICode itemCode);
		MITEBEX_ICode FindResourceByCode(MITEBEX_ICode itemCode,MITEBEX_ICode resourceCode,bool generateNewResourceCodeIfNotFound);
	}
}
