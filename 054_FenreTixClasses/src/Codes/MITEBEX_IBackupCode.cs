/*
 * A code for one backup, linking to the item's code and carrying its backup token string.
 */
using FenreTix.Classes.Xml;


namespace FenreTix.Classes.Codes {    
public interface MITEBEX_IBackupCode : MITEBEX_ICode
    {
        MITEBEX_ICode ItemCode { get; }
        string BackupToken { get; }
    }
}
