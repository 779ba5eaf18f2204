/*
 * Attribute that carries one text value, set by its constructor.
 */
using System;

namespace Prestashop.Net.Api.Extension
{
    public sealed class EnumStringValue : System.Attribute
    {
        public string Value { get; set; }

        public EnumStringValue(string value) { Value = value; }
    }
}
