/*
 * InvalidOperationException subtype, so handlers for that base also catch it; each constructor
 * forwards to the base, the protected one supporting runtime serialization.
 */
using System;
using System.Runtime.Serialization;

namespace Due.Sys
{
    public class Due_ManagerNotFoundException : InvalidOperationException
    {
        public Due_ManagerNotFoundException()
        {
        }

        public Due_ManagerNotFoundException(string message) : base(message)
        {
        }

        protected Due_ManagerNotFoundException(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }

        public Due_ManagerNotFoundException(string message, Exception innerException) : base(message, innerException)
        {
        }
    }
}
