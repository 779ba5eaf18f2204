namespace FenreTix.Classes.DataSource
{
    /// <summary>
    /// Loads, saves and deletes the resources of the items of a data source.
    /// </summary>
    public interface MITEBEX_IResourceManager : MITEBEX_IResourceLoadManager, MITEBEX_IResourceSaveManager, MITEBEX_IResourceDeleteManager
    {
    }

    /// <summary>
    /// A data source kept in a database.
    /// </summary>
    public interface MITEBEX_IDbDAL : MITEBEX_IDAL
    {
    }
}
