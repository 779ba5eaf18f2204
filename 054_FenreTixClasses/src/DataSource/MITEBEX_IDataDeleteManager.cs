/*
 * Deletes the item stored under a code, on behalf of the given identity profile.
 */
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_IDataDeleteManager
    {
        void DeleteData(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity);
	}
}
