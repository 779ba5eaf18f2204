/*
 * The exception that is thrown when a request to the shop's web service fails for a reason other than a
 * missing resource (no answer, or an error status); it carries the web exception that caused it.
 */
using System;

namespace Prestashop.Net.Api.Model
{
    public class ServiceException : Exception
    {
        public ServiceException(string message, Exception innerException)
            : base(message, innerException)
        {
        }
    }
}
