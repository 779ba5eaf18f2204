/*
 * Splits a dotted type name into its namespace part and its last segment, using only the position
 * of the final dot and knowing nothing of nested-type or generic syntax. Both functions return an
 * empty string for null or empty input.
 */
using System;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Reflection
{
    /// <summary>
    /// Fornisce funzioni di convenienza per la gestione dei namespace e dei nomi dei tipi
    /// </summary>
    public class MITEBEX_NameSpacesHelper
    {

        public static string getNameSpaceDaFullName(string fullName)
        {
            if (string.IsNullOrEmpty(fullName) == true)
            {
                return String.Empty;
            }

            string szResult = String.Empty;

            if (fullName.IndexOf(".") >= 0)
            {
                string[] szSplit = fullName.Split(new char[] { '.' });
                // Keeps everything before the last dot, so "A.B.C" gives "A.B"; a name with no dot
                // gives an empty string.
                szResult = fullName.Substring(0, fullName.LastIndexOf("."));

            }

            return szResult;
        }

        public static string getNomeLocaleClasseDaFullName(string fullName)
        {
            if (string.IsNullOrEmpty(fullName) == true)
            {
                return String.Empty;
            }

            string szResult = fullName;

            if (fullName.IndexOf(".") >= 0)
            {
                string[] szSplit = fullName.Split(new char[] { '.' });
                int count = szSplit.Length;

                // Takes the last dot-separated segment, so "A.B.C" gives "C" and "A.B." gives an
                // empty string; a name without a dot comes back whole.
                szResult = szSplit[count - 1];
            }

            return szResult;
        }
    }
}
