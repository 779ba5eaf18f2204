using System;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Security
{

    /// <summary>
    /// Generic exception class for security related failures
    /// </summary>
    public class MITEBEX_SecurityException : MITEBEX_Exception
    {

        /// <summary>
        /// Default ctor
        /// </summary>
        /// <param name="code">The errore code</param>
        public MITEBEX_SecurityException(long code)
            : base(code)
        {
        }

        /// <summary>
        /// Default ctor
        /// </summary>
        /// <param name="code">The errore code</param>
        /// <param name="message">The error message</param>
        public MITEBEX_SecurityException(long code, string message)
            : base(code, message)
        {
        }

        /// <summary>
        /// Default ctor
        /// </summary>
        /// <param name="code">The errore code</param>
        /// <param name="message">The error message</param>
        /// <param name="innerException">An original exception</param>
        public MITEBEX_SecurityException(long code, string message, Exception innerException)
            : base(code, message, innerException)
        {
        }
    }

}
