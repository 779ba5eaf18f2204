namespace FenreTix.Classes.Web
{
    /// <summary>
    /// Where the application runs.
    /// </summary>
    public interface MITEBEX_IApplicationLocationDescriptor
    {
    }
}
