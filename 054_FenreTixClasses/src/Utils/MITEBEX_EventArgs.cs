using System;

namespace FenreTix.Classes.Utils
{
    /// <summary>
    /// Event arguments carrying one value.
    /// </summary>
    public class MITEBEX_EventArgs<T> : EventArgs
    {
        public MITEBEX_EventArgs() { }

        public MITEBEX_EventArgs(T value) { Value = value; }

        public T Value { get; private set; }
    }
}
