using System;
using System.Globalization;

namespace Prestashop.Net.Api.Helper
{
    public static class NumberHelper
    {
        public static bool IsNotANumber(string value)
        {
            decimal resultNumber;

            // This method returns true if the specified numeric string is successfully parsed, and otherwise false.
            // In this case we want to know if this method fails so we return the reverse.
            return !Decimal.TryParse(value, NumberStyles.Number, CultureInfo.InvariantCulture, out resultNumber);
        }
    }
}
