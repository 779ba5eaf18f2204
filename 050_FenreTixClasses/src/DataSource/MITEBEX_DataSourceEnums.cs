namespace FenreTix.Classes.DataSource
{
    /// <summary>
    /// How a file system data source resolves a relative repository path.
    /// </summary>
    public enum MITEBEX_FSDALAutoConfigMode
    {
        RelativePathMustBeResolvedAgainstBinPath = 0,
        RelativePathMustBeResolvedAgainstApplicationLocationDescriptor = 1
    }

    /// <summary>
    /// Which of database and file system is asked first.
    /// </summary>
    public enum MITEBEX_DbFsPrecedence
    {
        DbHasPrecedenceOverFs = 0,
        FsHasPrecedenceOverDb = 1,

        // names the web layer uses for the same precedences
        DbFs = DbHasPrecedenceOverFs,
        FsDb = FsHasPrecedenceOverDb
    }
}
