namespace FenreTix.Classes.Web
{
    /// <summary>
    /// Where the application runs.
    /// </summary>
    public interface MITEBEX_IApplicationLocationDescriptor
    {
        string ApplicationFolderPath { get; }

        System.IO.DirectoryInfo ApplicationFolder { get; }

        System.Uri ApplicationUrl { get; }
    }
}
