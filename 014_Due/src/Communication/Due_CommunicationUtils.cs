using System.Text.RegularExpressions;

namespace Due.Communication
{
    /// <summary>
    /// Provides a set of communication utility methods
    /// </summary>
    public static class Due_CommunicationUtils
    {
        /// <summary>
        /// Returns <c>true</c> if the input phone number is valid, <c>false</c> otherwise
        /// </summary>
        public static bool IsValidPhoneNumber(string phoneNumber)
        {
            Regex objPhonePattern = new Regex(@"^([0-9]*\-?\ ?\/?[0-9]*)$");
            return objPhonePattern.IsMatch(phoneNumber);
        }

        /// <summary>
        /// Cleans the specified phoneNumber removing unwanted chars
        /// </summary>
        public static string CleanPhoneNumber(string value)
        {
            if (value == null)
            {
                return string.Empty;
            }

            string result = value;
            result = result.Trim();
            if (result.StartsWith("+") && result.Length >= 2)
            {
                result = "00" + result.Substring(1);
            }

            Regex leadingNumbersPattern = new Regex(@"[^0-9]");

            result = leadingNumbersPattern.Replace(result, string.Empty);

            return result;
        }
    }
}
