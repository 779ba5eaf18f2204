/*
 * Carries a probe's value, description and validity flag as EventArgs. Only Value can change after
 * construction; the constructor sets the other two once.
 */
using System;
using Due.Utils;

namespace Due.Sys
{
    public sealed class Due_ProbeResult : EventArgs, Due_IHasValue<Object>, Due_IHasDescription, Due_IIsValid
    {
        public Due_ProbeResult(Object value, string description, bool isValid)
        {
            Value = value;
            Description = description;
            IsValid = isValid;
        }

        #region Fields

        public Object Value { get; set; }

        public string Description { get; private set; }

        public bool IsValid { get; private set; }

        #endregion
    }
}
