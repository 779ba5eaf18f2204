using System;

namespace FenreTix.Classes.Reflection
{
    public class MITEBEX_DynamicAssembliesCacheEventArgs : EventArgs
    {
        public MITEBEX_DynamicAssembliesCacheEventArgs(object value)
        {
            Value = value;
        }

        public object Value { get; private set; }
    }
}
