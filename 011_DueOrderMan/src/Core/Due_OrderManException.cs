/*
 * Supplies the module's exception, whose second constructor builds its message with string.Format
 * from a format string and arguments.
 */
using System;

namespace Due.OrderMan.Core
{
    public class Due_OrderManException : Exception
    {
        public Due_OrderManException(string message) : base(message)
        {
        }

        public Due_OrderManException(string message, params object[] args) : base(string.Format(message, args))
        {
        }
    }
}
