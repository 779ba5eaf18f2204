using System.Web.UI;

using FenreTix.Classes.DataSource;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.DesignPatterns.Adapter;

namespace FenreTix.Classes.Globalization
{
    #region INTERFACE MITEBEX_IHasSupportedCultures
    
    /// <summary>
    /// Interface of objects providing a collection of supported cultures.
    /// </summary>
    public interface MITEBEX_IHasSupportedCultures
    {
        MITEBEX_ICultureNamesList SupportedCultures { get; }
    }
    
    #endregion
}
