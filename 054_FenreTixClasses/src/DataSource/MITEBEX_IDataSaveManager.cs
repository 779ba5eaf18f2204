using System.Xml;


using FenreTix.Classes.Codes;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_IDataSaveManager
	{
        /// <summary>
        /// Checks if a write operation if applicable on target data source current state e.g. read only access
        /// has been granted
        /// </summary>
        bool CheckIfDataSaveIsAllowed(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity);
        MITEBEX_IBackupCode[] SaveData(XmlNode target,MITEBEX_ICode key,MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IIdentityProfile identity);
	}
}
