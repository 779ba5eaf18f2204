/*
 * Lets an object remove itself from a given data access layer on behalf of an identity profile.
 */
using FenreTix.Classes.Security;

namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_IDataSourceDeletable
	{
	    void DeleteOnDataSource(MITEBEX_IDAL ds,MITEBEX_IIdentityProfile identity);
	}
}
