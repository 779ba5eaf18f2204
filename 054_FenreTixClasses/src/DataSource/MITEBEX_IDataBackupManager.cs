/*
 * Manages the backups of stored items. A single backup is addressed by its MITEBEX_IBackupCode;
 * all backups of an item are addressed by the item's MITEBEX_IBackupableCode. A backup can be
 * obtained as a code, a descriptor, a DataSet row, a container or raw XmlNode data, and can be
 * deleted alone or together with the others.
 */
using System.Web;
using System.Xml;
using System.Xml.XPath;
using System.Data;

using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.DataSource {    
public interface MITEBEX_IDataBackupManager
	{
        bool CheckBackupDataExistence(MITEBEX_IBackupCode backupKey);
        MITEBEX_IBackupCode[] GetAllBackupCodes(MITEBEX_IBackupableCode itemKey);
        MITEBEX_IBackupDescriptor GetBackupDescriptor(MITEBEX_IBackupCode backupKey);
        MITEBEX_IBackupDescriptor[] GetAllBackupDescriptors(MITEBEX_IBackupableCode itemKey);
        DataSet GetAllBackupDescriptorsDataSet(MITEBEX_IBackupableCode itemKey);
        MITEBEX_IBackupContainer[] GetAllBackupContainers(MITEBEX_IBackupableCode itemKey);
        MITEBEX_IBackupContainer GetBackupContainer(MITEBEX_IBackupCode backupKey);
        XmlNode LoadBackupData(MITEBEX_IBackupCode backupKey);
        void DeleteBackupData(MITEBEX_IBackupCode backupKey);
        void DeleteAllBackups(MITEBEX_IBackupableCode itemKey);
    }
}
