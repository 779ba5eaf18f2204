/*
 * Writes to a named file, given an ASP.NET HttpServerUtility, which can map virtual paths.
 */
using System.Web;

namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_ISaveToUrl
	{
		void SaveToUrl(HttpServerUtility server,string fileName);
	}
}
