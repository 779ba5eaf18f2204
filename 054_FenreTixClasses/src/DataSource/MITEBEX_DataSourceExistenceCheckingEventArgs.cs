/*
 * Passes a data source's code and acting identity unchanged to its base class for an existence
 * check, adding no state of its own.
 */
namespace FenreTix.Classes.DataSource
{
    /// <summary>
    /// Unlike the deleted and deleting arguments, this class is not sealed, so callers may derive
    /// from it to attach more data.
    /// </summary>
    public class MITEBEX_DataSourceExistenceCheckingEventArgs :
                                            FenreTix.Classes.MetaData.MITEBEX_ImpersonatedCodeEventArgs
    {
        public MITEBEX_DataSourceExistenceCheckingEventArgs(
                                    FenreTix.Classes.Codes.MITEBEX_ICode objectCode,
                                    FenreTix.Classes.Security.MITEBEX_IIdentityProfile identity) : base(
                                                                objectCode,
                                                                identity)
        {
        }
    }
}
