using System.Web.UI;

using FenreTix.Classes.MetaData;
using FenreTix.Classes.DesignPatterns.Adapter;

namespace FenreTix.Classes.Globalization
{
    #region INTERFACE MITEBEX_IHasReadOnlyRFC1766CultureName

    /// <summary>
    /// Interface of the objects providing a "RFC1766CultureName" readonly property
    /// </summary>
    public interface MITEBEX_IHasReadOnlyRFC1766CultureName
    {
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.Output, MITEBEX_KeyType.DataField)]
        string RFC1766CultureName { get; }
    }
    
    #endregion
}
