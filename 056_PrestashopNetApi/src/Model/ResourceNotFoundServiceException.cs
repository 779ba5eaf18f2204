using System;

namespace Prestashop.Net.Api.Model
{
    /// <summary>
    /// The exception that is thrown when the client try to access to a non existing resource
    /// </summary>
    public sealed class ResourceNotFoundServiceException : Exception
    {
        public ResourceNotFoundServiceException(string message) : base(message)
        {
        }
    }
}
