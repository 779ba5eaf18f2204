/*
 * Defines an exception for reflection failures that adds nothing to Exception; its three
 * constructors mirror the standard ones.
 */
using System;

namespace FenreTix.Classes.Reflection
{
    public class MITEBEX_ReflectionException : Exception
    {
        public MITEBEX_ReflectionException()
        {
        }

        public MITEBEX_ReflectionException(string message)
            : base(message)
        {
        }

        /// <summary>
        /// Keeps the causing error reachable through InnerException.
        /// </summary>
        public MITEBEX_ReflectionException(string message, Exception inner)
            : base(message, inner)
        {
        }
    }
}
