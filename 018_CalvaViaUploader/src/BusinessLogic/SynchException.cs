/*
 * The error a synchronisation step raises when a change cannot be carried to the shop; the batch logs it and
 * records its message against the change.
 */
using System;

namespace CalvaViaUploader.BusinessLogic
{
    public class SynchException : ApplicationException
    {
        public SynchException(string message)
            : base(message)
        {
        }

        public SynchException(string message, Exception innerException)
            : base(message, innerException)
        {
        }
    }
}
