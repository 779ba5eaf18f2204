using System;

namespace Prestashop.Net.Api.Net
{
    /// <summary>
    /// Provides a way to represent an exception thrown when the API URI is too long
    /// </summary>
    public class UriTooLongException : ApplicationException
    {
        #region Constructor

        /// <summary>
        /// Default constructor
        /// </summary>
        public UriTooLongException()
        {
        }

        #endregion
    }
}
