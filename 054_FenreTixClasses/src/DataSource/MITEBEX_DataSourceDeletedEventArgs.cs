/*
 * Passes a deleted data source's code and acting identity unchanged to its base class, adding no
 * state or behavior of its own.
 */
namespace FenreTix.Classes.DataSource
{
    public sealed class MITEBEX_DataSourceDeletedEventArgs :
                                            FenreTix.Classes.MetaData.MITEBEX_ImpersonatedCodeEventArgs
    {
        /// <summary>
        /// No null check is done here; any validation of either argument belongs to the base
        /// constructor.
        /// </summary>
        public MITEBEX_DataSourceDeletedEventArgs(
                                    FenreTix.Classes.Codes.MITEBEX_ICode objectCode,
                                    FenreTix.Classes.Security.MITEBEX_IIdentityProfile identity) : base(
                                                                objectCode,
                                                                identity)
        {
        }
    }
}
