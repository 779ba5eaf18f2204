/*
 * Exposes one shared Italian (it-IT) culture used for fixed-format date parsing.
 */
using System.Globalization;

namespace Due.Globalization
{
    public static class Due_LocalizationInfo
    {
        public static readonly CultureInfo DEFAULT_CULTURE = new CultureInfo("it-IT");
    }
}
