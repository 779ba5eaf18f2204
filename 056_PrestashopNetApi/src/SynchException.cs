/*
 * Application-level exception that carries a message and, through its second constructor, the
 * underlying exception that caused the failure.
 */
using System;

namespace Prestashop.Net.Api
{
    public class SynchException : ApplicationException
    {
        #region Constructors

        public SynchException(string message)
            : base(message)
        {
        }

        public SynchException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        #endregion
    }
}
