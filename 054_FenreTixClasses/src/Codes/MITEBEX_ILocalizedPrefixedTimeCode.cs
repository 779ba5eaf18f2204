using System;
using System.Globalization;

namespace FenreTix.Classes.Codes {
    /// <summary>
    /// Interface implemented by <i>PrefixedLocalizedTimeCode</i>.
    /// <br>This code implementation uses a prefix held by a static
    /// class registry instance, and a <i>DateTime</i> object,
    /// localized on a culture held as property in order to
    /// generate a unique hourly code</br>
    /// </summary>
    public interface MITEBEX_ILocalizedPrefixedTimeCode : MITEBEX_IPrefixedTimeCode
    {
        CultureInfo Culture {get;set;}
    }
}
