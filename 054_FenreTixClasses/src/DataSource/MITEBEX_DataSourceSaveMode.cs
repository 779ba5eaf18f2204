namespace FenreTix.Classes.DataSource {
public enum MITEBEX_DataSourceSaveMode
    {
        DontAllowOverwrite=0,
        AllowOverwrite=1,
        AllowOverwriteWithBackup = 2,
    }
}
