using System;

namespace FenreTix.Classes.Codes {
    /// <summary>
    /// Interface implemented by <i>PrefixedTimeCode</i>.
    /// <br>This code implementation uses a prefix held by a static
    /// class registry instance, and a <i>DateTime</i> object
    /// that represents an hourly code</br>
    /// </summary>
    public interface MITEBEX_IPrefixedTimeCode : MITEBEX_IBackupableCode
    {
        string Prefix { get; }
        DateTime DateTimeToken { get; set; }
        string DateTimeTokenString { get; }
    }
}
