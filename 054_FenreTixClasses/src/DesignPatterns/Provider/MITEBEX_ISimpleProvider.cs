namespace FenreTix.Classes.DesignPatterns.Provider
{
    /// <summary>
    /// A provider of items of type T.
    /// </summary>
    public interface MITEBEX_ISimpleProvider<T>
    {
    }
}
