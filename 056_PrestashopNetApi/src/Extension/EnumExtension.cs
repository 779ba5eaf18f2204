using System;

namespace Prestashop.Net.Api.Extension
{
    /// <summary>
    /// Extensions for Enum datatype.
    /// </summary>
    public static class EnumExtension
    {
        /// <summary>
        /// Gets the string value.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns>The string value of associated with an enum constant.</returns>
        public static string GetStringValue(this Enum value)
        {
            string output = null;

            Type type = value.GetType();

            var fi = type.GetField(value.ToString());
            
            var attributes = fi.GetCustomAttributes(typeof(EnumStringValue), false) as EnumStringValue[];

            if (attributes != null && attributes.Length > 0)
            {
                output = attributes[0].Value;
            }

            return output;
        }
    }
}
