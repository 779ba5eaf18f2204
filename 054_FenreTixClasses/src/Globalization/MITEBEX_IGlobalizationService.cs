using FenreTix.Classes.Services;

namespace FenreTix.Classes.Globalization
{
    /// <summary>
    /// The service that knows the supported cultures.
    /// </summary>
    public interface MITEBEX_IGlobalizationService : MITEBEX_IService, MITEBEX_IHasSupportedCultures
    {
    }
}
