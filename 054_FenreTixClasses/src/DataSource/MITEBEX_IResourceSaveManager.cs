/*
 * Stores resource content, passed as a MemoryStream, under an item code and a resource code, and
 * returns an array of codes.
 */
using System.IO;


using FenreTix.Classes.Codes;


namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_IResourceSaveManager
	{
		MITEBEX_ICode[] SaveResource(MITEBEX_ICode itemCode,MITEBEX_ICode resourceCode, MemoryStream resourceContent);
	}
}
