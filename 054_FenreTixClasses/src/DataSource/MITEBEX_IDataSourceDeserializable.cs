/*
 * Initializes an object under a code, either by fetching its data through a data access layer or
 * from an XmlNode already in hand.
 */
using System.Xml;

using FenreTix.Classes.Codes;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_IDataSourceDeserializable
	{
		void Initialize(MITEBEX_ICode k, MITEBEX_IDAL ds,MITEBEX_IIdentityProfile identity);
		void Initialize(MITEBEX_ICode k, XmlNode data,MITEBEX_IIdentityProfile identity);
	}
}
