namespace FenreTix.Classes.Services
{
    /// <summary>
    /// A service that provides items of the given base type.
    /// </summary>
    public interface MITEBEX_IProviderService<BaseType> : MITEBEX_IService
    {
    }
}
