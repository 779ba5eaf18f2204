/*
 * Passes a data source's code and acting identity unchanged to its base class while deletion is
 * pending, adding no state of its own.
 */
namespace FenreTix.Classes.DataSource
{
    /// <summary>
    /// Sealed, so subscribers always receive exactly this type and never a subclass carrying extra
    /// data.
    /// </summary>
    public sealed class MITEBEX_DataSourceDeletingEventArgs :
                                            FenreTix.Classes.MetaData.MITEBEX_ImpersonatedCodeEventArgs
    {
        public MITEBEX_DataSourceDeletingEventArgs(
                                    FenreTix.Classes.Codes.MITEBEX_ICode objectCode,
                                    FenreTix.Classes.Security.MITEBEX_IIdentityProfile identity) : base(
                                                                objectCode,
                                                                identity)
        {
        }
    }
}
