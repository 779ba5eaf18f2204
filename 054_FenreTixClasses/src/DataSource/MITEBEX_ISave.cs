/*
 * Saves an object using a save mode and an identity profile; CanSave reports whether saving is
 * possible.
 */
using FenreTix.Classes.Security;
				
namespace FenreTix.Classes.DataSource {    
	public interface MITEBEX_ISave
	{
        void SaveData(MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity);
        bool CanSave {get;}
	}
}
