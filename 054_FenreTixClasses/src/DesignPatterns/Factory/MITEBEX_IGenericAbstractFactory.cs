/*
 * Returns the item stored under a code, typed as T, for the given identity profile.
 */
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.DesignPatterns.Factory {    
public interface MITEBEX_IGenericAbstractFactory<T>
	{
		T GetItem(MITEBEX_ICode key,MITEBEX_IIdentityProfile identity);

	}
}
