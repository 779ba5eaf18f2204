using System.Globalization;
using System.Linq;

namespace Due.Globalization
{
    public static class Due_LocalizationUtils
    {
        /// <summary>
        /// The supported culture closest to the current UI culture: the same culture, else the
        /// first one of the same language, else the first supported one (null when none is).
        /// </summary>
        public static CultureInfo GetNormalizedCurrentUICulture(CultureInfo[] supportedCultures)
        {
            var current = CultureInfo.CurrentUICulture;
            return supportedCultures.FirstOrDefault(c => c.Name == current.Name)
                   ?? supportedCultures.FirstOrDefault(c => c.TwoLetterISOLanguageName == current.TwoLetterISOLanguageName)
                   ?? supportedCultures.FirstOrDefault();
        }

        /// <summary>
        /// The culture's name in its own language, e.g. "italiano (Italia)".
        /// </summary>
        public static string Describe(this CultureInfo culture)
        {
            return culture.NativeName;
        }
    }
}
