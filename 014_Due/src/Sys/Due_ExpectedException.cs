using System;

namespace Due.Sys
{
    /// <summary>
    /// Class representing a managed expected exceptions.
    /// So any "Catch" that read this eccption, will log the messages, withaout the stack trace.
    /// </summary>
    public class Due_ExpectedException : Exception
    {
        public Due_ExpectedException(string message) : base(message) { }
    }
}
