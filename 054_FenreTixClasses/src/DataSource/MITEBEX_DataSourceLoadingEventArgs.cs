/*
 * Passes a data source's code and acting identity unchanged to its base class during loading,
 * adding no state of its own.
 */
namespace FenreTix.Classes.DataSource
{
    /// <summary>
    /// Left unsealed like the existence-check arguments, so derived types may extend it.
    /// </summary>
    public class MITEBEX_DataSourceLoadingEventArgs :
                                            FenreTix.Classes.MetaData.MITEBEX_ImpersonatedCodeEventArgs
    {
        public MITEBEX_DataSourceLoadingEventArgs(
                                    FenreTix.Classes.Codes.MITEBEX_ICode objectCode,
                                    FenreTix.Classes.Security.MITEBEX_IIdentityProfile identity) : base(
                                                                objectCode,
                                                                identity)
        {
        }
    }
}
