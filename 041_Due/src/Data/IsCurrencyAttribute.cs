/*
 * Marker attribute, allowed only on properties, that carries no data.
 */
using System;

namespace Due.Data
{
    [AttributeUsage(AttributeTargets.Property)]
    public sealed class IsCurrencyAttribute : Attribute
    {
        public IsCurrencyAttribute()
        {		
        }
    }
}
