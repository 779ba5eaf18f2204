/*
 * Exception type that adds no members and passes the message and inner exception of its three
 * constructors straight to System.Exception.
 */
using System;
namespace FenreTix.Classes.MetaData
{
    /// <summary>
    /// Container
    /// </summary>
    public class MITEBEX_ContainerException : Exception
    {
        public MITEBEX_ContainerException()
            : base()
        {
        }
        
        public MITEBEX_ContainerException(string message)
            : base(message)
        {
        }

        public MITEBEX_ContainerException(string message, Exception inner)
            : base(message, inner)
        {
        }
    }
}
