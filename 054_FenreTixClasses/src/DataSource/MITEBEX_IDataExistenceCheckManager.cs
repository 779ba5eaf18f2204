/*
 * Reports whether an item exists under the given code, for the given identity profile.
 */
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;
namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_IDataExistenceCheckManager
    {
        bool CheckDataExistence(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity);
	}
}
