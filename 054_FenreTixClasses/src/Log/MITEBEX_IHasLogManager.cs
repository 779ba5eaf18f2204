/*
 * Lets an object expose its log4net logger through a property named LogManager.
 */
using log4net;

namespace FenreTix.Classes.Log
{
    #region INTERFACE MITEBEX_IHasLogManager
    
    public interface MITEBEX_IHasLogManager
    {
        ILog LogManager { get; }
    }
    
    #endregion
}
