/*
 * Loads an object's data for an identity profile, from a source the implementer already holds.
 */
using FenreTix.Classes.Security;
				
namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_ILoad
	{
		void LoadData(MITEBEX_IIdentityProfile identity);
	}
}
