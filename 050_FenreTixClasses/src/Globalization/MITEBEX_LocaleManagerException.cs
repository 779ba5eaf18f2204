/*
 * Exception thrown by the locale manager when an assembly or resource manager cannot be used; its
 * constructors only pass the message and inner exception to System.Exception.
 */
using System;

using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Globalization
{
    public class MITEBEX_LocaleManagerException : System.Exception
    {
        public MITEBEX_LocaleManagerException()
            : base()
        {
        }

        public MITEBEX_LocaleManagerException(string message)
            : base(message)
        {

        }

        public MITEBEX_LocaleManagerException(string message, Exception inner)
            : base(message, inner)
        {

        }

    }
}
