using System;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.MetaData
{
    /// <summary>
    /// Event arguments naming the code of the object concerned, the identity acting on it
    /// and, where there is one, the object itself.
    /// </summary>
    public class MITEBEX_ImpersonatedCodeEventArgs : EventArgs
    {
        public MITEBEX_ImpersonatedCodeEventArgs(MITEBEX_ICode objectCode, MITEBEX_IIdentityProfile identity)
            : this(null, objectCode, identity) { }

        public MITEBEX_ImpersonatedCodeEventArgs(object value, MITEBEX_ICode objectCode, MITEBEX_IIdentityProfile identity)
        {
            Value = value;
            Code = objectCode;
            Identity = identity;
        }

        public MITEBEX_ICode Code { get; private set; }
        public MITEBEX_IIdentityProfile Identity { get; private set; }
        public object Value { get; private set; }
    }
}
