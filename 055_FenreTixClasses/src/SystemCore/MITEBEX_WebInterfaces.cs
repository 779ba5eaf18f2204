namespace FenreTix.Classes.SystemCore
{
    /// <summary>
    /// An object of the web layer bound to the web system core.
    /// </summary>
    public interface MITEBEX_IHasWebSystemCore : MITEBEX_IHasSystemCore<MITEBEX_IWebSystemCore>
    {
    }

    /// <summary>
    /// A named http module of the web system core.
    /// </summary>
    public interface MITEBEX_IHttpModule : System.Web.IHttpModule
    {
        string Name { get; }
    }
}
