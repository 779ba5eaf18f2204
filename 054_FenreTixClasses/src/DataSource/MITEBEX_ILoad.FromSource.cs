/*
 * Loads data into an object from a source of type T, for an identity profile.
 */
using FenreTix.Classes.Security;

namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_ILoad<T>
	{
		void LoadData(T src,MITEBEX_IIdentityProfile identity);
	}

        
}
