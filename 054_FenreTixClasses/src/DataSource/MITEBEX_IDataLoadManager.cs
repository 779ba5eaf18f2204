/*
 * Loads the item stored under a code as an XmlNode, for the given identity profile.
 */
using System.Xml;

using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_IDataLoadManager
	{
		XmlNode LoadData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity);
	}
}
