using FenreTix.Classes.Services;

namespace FenreTix.Classes.DataSource
{
    /// <summary>
    /// The service that hands out data sources.
    /// </summary>
    public interface MITEBEX_IDALProvider : MITEBEX_IService
    {
        MITEBEX_IDAL GetItem(Codes.MITEBEX_ICode key, Security.MITEBEX_IIdentityProfile identity);
    }
}
