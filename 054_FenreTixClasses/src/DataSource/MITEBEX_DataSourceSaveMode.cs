/*
 * Defines three save modes plus aliases that share their values; for example, Backup equals
 * AllowOverwriteWithBackup (2). Because of this, a switch cannot list an alias and its base value
 * as separate cases.
 */
namespace FenreTix.Classes.DataSource {
public enum MITEBEX_DataSourceSaveMode
    {
        DontAllowOverwrite=0,
        AllowOverwrite=1,
        AllowOverwriteWithBackup = 2,

        // names the files use for the same modes
        Insert = DontAllowOverwrite,
        SafeAdd = DontAllowOverwrite,
        Append = AllowOverwrite,
        Modified = AllowOverwrite,
        SaveIfNecessary = AllowOverwrite,
        SaveOnPersistenceMedia = AllowOverwrite,
        Backup = AllowOverwriteWithBackup,
    }
}
