/*
 * Lets an object write itself into a data access layer, using a save mode and an identity profile.
 */
using FenreTix.Classes.Xml;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_IDataSourceSerializable
	{
	    void SaveToDataSource(MITEBEX_IDAL ds,MITEBEX_DataSourceSaveMode saveMode,MITEBEX_IIdentityProfile identity);
	}
}
