/*
 * Loads from a named file, given an ASP.NET HttpServerUtility, which offers MapPath for turning
 * virtual paths into physical ones.
 */
using System.Web;

namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_ILoadFromUrl
	{
       	void LoadFromUrl(HttpServerUtility server,string fileName);
	}   
}
