/*
 * A single literal find-and-replace rule: Apply replaces every occurrence of Before in the input
 * with After, with configurable handling of null input.
 */
using System;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using log4net;

namespace FenreTix.Classes.Text
{
    public class MITEBEX_SubstitutionRule : MITEBEX_ISubstitutionRule
    {

        public MITEBEX_SubstitutionRule()
        {
            Before = string.Empty;
            After = string.Empty;
            TreatNullInputAsEmptyString = true;
        }

        public MITEBEX_SubstitutionRule(string before, string after)
        {
            // Constructor arguments are passed through SafeCastToString, but values assigned later
            // through the properties are not.
            Before = MITEBEX_Utils.SafeCastToString(before);
            After = MITEBEX_Utils.SafeCastToString(after);
            TreatNullInputAsEmptyString = true;
        }
        public MITEBEX_SubstitutionRule(string before, string after, bool treatNullInputAsEmptyString) : this(before, after)
        {
            TreatNullInputAsEmptyString = treatNullInputAsEmptyString;
        }

        public string Before { get; set; }
        public string After { get; set; }
        public bool TreatNullInputAsEmptyString { get; set; }

        public string Apply(string src)
        {
            // Null input gives an empty string or null, depending on the flag. Both shorter
            // constructors set the flag to true.
            if (src == null)
            {
                if (TreatNullInputAsEmptyString == false)
                    return null;

                return string.Empty;
            }

            // An empty Before returns the input unchanged; String.Replace would throw for an empty
            // search string. Example: Before "ab", After "x" turns "abcab" into "xcx".
            if (string.IsNullOrEmpty(Before))
                return src;

            return src.Replace(Before, After);
        }
    } 
}
