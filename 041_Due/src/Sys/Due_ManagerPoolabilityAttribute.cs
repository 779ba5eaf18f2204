/*
 * Attribute carrying one flag, IsPoolable, which only its constructor sets.
 */
using System;

namespace Due.Sys
{
    public class Due_ManagerPoolabilityAttribute : Attribute
    {
        public Boolean IsPoolable { get; private set; }

        public Due_ManagerPoolabilityAttribute(Boolean isPoolable)
        {
            this.IsPoolable = isPoolable;
        }
    }
}
