/*
 * A code for an item that can have backups, each one reached by passing its token to
 * GetBackupCodeForToken.
 */
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Codes {    
public interface MITEBEX_IBackupableCode : MITEBEX_ICode
    {
        MITEBEX_IBackupCode GetBackupCodeForToken(string token);
    }
}
