/*
 * Static string helpers, several of them extension methods, that the data and reflection code use
 * for null-tolerant text. The ToString overloads map null to a caller-given default and clamp or
 * pad lengths, HasContent treats null, empty and whitespace-only text as absent, and the GetFirst
 * and GetSafeFallBackContent helpers pick the first usable entry from a list. Other helpers pad,
 * unwrap and encode text, test whether text parses as a number, date or time, change casing, split
 * camel-case names into words, join values with a separator and produce random digit strings. No
 * state is kept beyond constants and a logger.
 */
#region External Libraries
using System;
using System.Collections;
using System.Collections.Generic;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
#endregion

namespace Due.Utils
{
    public static class Due_StringUtils
    {
        static log4net.ILog _log = log4net.LogManager.GetLogger(typeof(Due_StringUtils));

        #region Constants


        /// <summary>
        /// Carriage return plus line feed, used by RemoveEmptyLines and by the exception
        /// descriptions built in Due_ReflectionUtils.
        /// </summary>
        public static readonly string ReturnNewLine = "\r\n";
        public const char Comma = ',';
        public const char Semicolon = ';';
        public const char Question = '?';
        public const char Colon = ':';
        public const char Ampersand = '&';
        public const char Percent = '%';
        public const char HorizontalTab = '\t';
        public const char NewLine = '\n';
        public const char Return = '\r';
        public const char Quote = '\"';
        public const string SingleQuoteStr = "'";
        public const char Space = ' ';
        public const string SpaceStr = " ";
        public const string RegExMatchAll = ".*";
        public const string ELLIPSIS = "...";
        public static readonly string OK = "OK";
        public static readonly string KO = "KO";
        public static readonly string Error = "Error";
        #endregion
        #region string manipulation utility methods
        public static string GetBriefEvaluation(bool result)
        {
            // Maps false to "KO" and true to "OK".
            if (!result)
            {
                return (KO);
            }

            return (OK);
        }

        /// <summary>
        /// Flattens the sequences in argument order into one array and skips null sequences. A null
        /// or empty argument list returns null, whereas arguments that are all null or empty return
        /// an empty array. Each sequence is enumerated once into a temporary list before its items
        /// are added.
        /// </summary>
        public static T[] Concat<T>(params IEnumerable<T>[] args)
        {
            if (args == null)
                return (null);

            if (args.Length == 0)
                return (null);

            List<T> lst = new List<T>();
            foreach (IEnumerable<T> range in args)
            {
                T[] tt = range == null ? null : new List<T>(range).ToArray();
                if (tt != null && tt.Length > 0)
                {
                    foreach (T t in tt)
                    {
                        lst.Add(t);
                    }
                }
            }

            return (lst.ToArray());
        }
        /// <summary>
        /// Returns the first non-null argument; a null argument array, an empty one and all-null
        /// arguments all give null.
        /// </summary>
        public static object GetFirstNotNullReference(params object[] args)
        {
            if (args == null)
            {
                return (null);
            }
            if (args.Length == 0)
            {
                return (null);
            }

            foreach (object arg in args)
            {
                if (arg != null)
                    return (arg);
            }

            return (null);
        }
        public static string GetFirstNotEmptyAndNotNullString(params string[] args)
        {
            if (args == null)
            {
                return (null);
            }

            if (args.Length == 0)
            {
                return (null);
            }

            foreach(string arg in args)
            {
                if (!string.IsNullOrEmpty(arg))
                    return (arg);
            }

            return (null);
        }
        /// <summary>
        /// Converts each argument with ToString(arg, null), so KeyValuePair&lt;string,string&gt;
        /// and DictionaryEntry items become "key=value", and returns the first non-empty text.
        /// Whitespace-only text counts as a result here, unlike with HasContent.
        /// </summary>
        public static string GetFirstNotEmptyAndNotNullStringObject(params object[] args)
        {
            if (args == null)
            {
                return (null);
            }

            if (args.Length == 0)
            {
                return (null);
            }

            foreach (object arg in args)
            {
                string s = Due_StringUtils.ToString(arg, null);
                if (!string.IsNullOrEmpty(s))
                    return (s);
            }

            return (null);
        }
        /// <summary>
        /// Pads through the three-argument overload, then cuts to desiredLength only when asked,
        /// since a multi-character padding can overshoot: "ab" padded to 5 with "xy" becomes
        /// "xyabxy", or "xyabx" when truncated.
        /// </summary>
        public static string PadCenter(this string src, int desiredLength, string paddingString, bool truncateIfLongerThanDesiredLength)
        {
            string result = PadCenter(src, desiredLength, paddingString);

            if (result == null)
                return (null);

            if (result.Length > desiredLength)
            {
                if (truncateIfLongerThanDesiredLength)
                {
                    return (result.Substring(0, desiredLength));
                }
            }

            return (result);
        }
        /// <summary>
        /// Adds the padding alternately on the left and then the right, returning as soon as the
        /// length reaches desiredLength; an odd shortfall therefore gives the left one extra copy,
        /// as in "ab", 5, "*" becoming "**ab*". Text already at or beyond desiredLength is returned
        /// unchanged.
        /// </summary>
        public static string PadCenter(string src, int desiredLength, string paddingString)
        {
            if (src == null)
            {
                throw new ArgumentNullException("src", "Cannot pad to center a null string");
            }

            if (desiredLength <= 0)
            {
                throw new ArgumentException("Cannot define empty string as a desired output", "desiredLength");
            }

            // Padding must be non-empty, otherwise the loop below could never lengthen the text.
            string padding = Due_StringUtils.ToString(paddingString, null);

            if (string.IsNullOrEmpty(padding))
            {
                throw new ArgumentException("Cannot pad to center using a null or empty pdding string", "paddingString");
            }

            string output = src;

            while (output.Length < desiredLength)
            {
                output = padding + output;
                if (output.Length >= desiredLength)
                    return (output);

                output = output + padding;
                if (output.Length >= desiredLength)
                    return (output);
            }

            return (output);
        }
        public static string ReplaceSingleQuoteWithSpace(string source)
        {
            string replacedString = ToString(source, string.Empty);
            // A null source becomes an empty string before each apostrophe is turned into a space.
            replacedString = replacedString.Replace("'", " ");
            return replacedString;
        }

        public static string ReplaceSingleQuoteWithDoubleDoubleQuote(string stringa)
        {
            // Replaces every single quote with one double-quote character.
            return stringa.Replace("'", "\"");
        }

        public static string EncodeTo64(string toEncode)
        {

            // Encodes the text's UTF-8 bytes as Base64; for example, "hi" gives "aGk=".
            byte[] toEncodeAsBytes = System.Text.Encoding.UTF8.GetBytes(toEncode);
            string returnValue = System.Convert.ToBase64String(toEncodeAsBytes);
            return returnValue;
        }
        /// <summary>
        /// Strips at most one copy of wrapperString from the end and then at most one from the
        /// start, each independently: "*a*" and "*a" both become "a" with wrapper "*". A null or
        /// empty wrapper returns src untouched.
        /// </summary>
        public static string Unwrap(string src, string wrapperString)
        {
            if (string.IsNullOrEmpty(wrapperString))
            {
                return (src);
            }

            if (src == null)
            {
                return (null);
            }

            if (src == string.Empty)
            {
                return (string.Empty);
            }

            string output = src;
            if (output.EndsWith(wrapperString))
            {
                output = output.Substring(0, output.Length - wrapperString.Length);
            }

            if (output.StartsWith(wrapperString))
            {
                output = output.Substring(wrapperString.Length, output.Length - wrapperString.Length);
            }

            return (output);
        }
        /// <summary>
        /// Extension form: false for null, empty or whitespace-only text, true otherwise.
        /// </summary>
        public static bool HasContent(this string s)
        {
            if (s == null)
                return (false);

            if (s.Length == 0)
                return (false);

            if (s.Trim().Length == 0)
                return (false);

            return (true);
        }

        /// <summary>
        /// Object overload: judges the trimmed ToString text, so a non-null object whose text is
        /// blank counts as having no content.
        /// </summary>
        public static bool HasContent(Object s)
        {
            if (s == null)
                return (false);

            if (s.ToString().Trim().Length == 0)
                return (false);

            return (true);
        }

        /// <summary>
        /// Uses double.Parse with the current culture and turns any exception into false, so null,
        /// empty text and "abc" give false, while "1e3" gives true.
        /// </summary>
        public static bool CheckNumeric(string stringa)
        {
            try
            {
                double i = double.Parse(stringa);
                return true;
            }
            catch
            {
                return false;
            }

        }

        /// <summary>
        /// Parses with the current culture; any failure, including a null input, returns false.
        /// </summary>
        public static bool CheckDate(string stringa)
        {
            try
            {
                DateTime i = DateTime.Parse(stringa);
                return true;
            }
            catch
            {
                return false;
            }

        }

        /// <summary>
        /// Turns dots into colons and parses the result after a fixed date prefix, so "14.30" is
        /// checked as "14:30"; a null input fails inside the try block and returns false.
        /// </summary>
        public static bool CheckTime(string stringa)
        {
            try
            {
                DateTime i = DateTime.Parse("01/01/09 " + stringa.Replace(".", ":"));
                return true;
            }
            catch
            {
                return false;
            }
        }

        public static string ToHtml(string src)
        {
            string output = src == null ? "" : src;
            // Null becomes an empty string; spaces become &nbsp; and CRLF pairs become <br/>,
            // while a lone line feed is left as it is.
            return output.Replace(" ", "&nbsp;").Replace("\r\n", "<br/>");
        }

        public static string ToString(Object src)
        {
            return ToString(src, null);
        }

        /// <summary>
        /// Null returns defaultValIfNull, and KeyValuePair&lt;string,string&gt; and DictionaryEntry
        /// render as "key=value"; everything else uses its own ToString.
        /// </summary>
        public static string ToString(this Object src, string defaultValIfNull)
        {
            if (src == null)
            {
                return (defaultValIfNull);
            }

            if (src is KeyValuePair<string, string>)
            {
                KeyValuePair<string, string> kvp = (KeyValuePair<string, string>)src;
                return kvp.Key + "=" + kvp.Value;
            }
            else if (src is DictionaryEntry)
            {
                DictionaryEntry de = (DictionaryEntry)src;
                return de.Key + "=" + de.Value;
            }
            
            return (src.ToString());
        }
        public static string ToString(System.Data.IDataReader reader, string columnName, string def)
        {
            if (reader == null)
                return def;

            // GetOrdinal throws when the column does not exist; a DBNull value yields def, and any
            // other value goes through the object overload.
            int ordinal = reader.GetOrdinal(columnName);

            if (reader.IsDBNull(ordinal))
                return def;

            object src = reader[ordinal];

            string result=ToString(src, def);

            return (result);
        }

        public static string ToString(int? id)
        {
            if (!id.HasValue)
                return (null);

            return id.ToString();
        }

        public static string ToString(DateTime dt)
        {
            return (dt.ToString());
        }
        public static string ToShortDateString(DateTime dt)
        {
            return (dt.ToShortDateString());
        }
        /// <summary>
        /// Appends each value's text, where null adds nothing, and a separator after all but the
        /// last, or after every value when appendSeparatorOnLasElement is set: {1, 2} with ";"
        /// gives "1;2" or "1;2;". A null array returns an empty builder before the separator is
        /// checked.
        /// </summary>
        public static StringBuilder ToCsv(this object[] vals, string separator, bool appendSeparatorOnLasElement)
        {
            StringBuilder sb = new StringBuilder();
            if (vals == null)
                return (sb);

            if (separator == null)
            {
                throw new ArgumentNullException("Cannot generate a CSV without a valid separator");
            }


            for (int i = 0; i < vals.Length; i++)
            {
                sb.Append(vals[i]);
                
                if (i < vals.Length - 1 || appendSeparatorOnLasElement)
                    sb.Append(separator);

            }

            return (sb);
        }
        public static StringBuilder ToCsv(this object[] vals)
        {
            // Joins with a semicolon and no trailing separator.
            return (ToCsv(vals, Semicolon.ToString(), false));
        }

        public static string PadInteger(this int val, int numberLength)
        {
            // Left-pads with zeros, so 7 with length 3 gives "007"; a negative value gets its
            // zeros before the minus sign, giving "0-7" for -7.
            return (val.ToString().PadLeft(numberLength, '0'));
        }

        /// <summary>
        /// Writes the separator before each UTF-16 code as a decimal number, so "AB" with "," gives
        /// ",65,66", leading separator included.
        /// </summary>
        public static string FromStringToIntCharCodes(string val, string separator)
        {
            string result = string.Empty;

            foreach (char c in val)
            {
                int cIntCode = (int)c;
                string cIntCodeStr = cIntCode.ToString();
                result += separator + cIntCodeStr;
            }
            return (result);
        }
        public enum Due_StringCasingTransform
        {
            DontChange = 0,
            FirstUpperOthersLower = 1,
            TitleCase = 2,
            UpperCase = 3
        }
        /// <summary>
        /// Null or empty text is returned as is. FirstUpperOthersLower turns "hELLO" into "Hello".
        /// TitleCase uses the current culture, whose ToTitleCase leaves all-upper-case words
        /// unchanged. Any value outside the enum returns src.
        /// </summary>
        public static string TransformCasing(string src, Due_StringCasingTransform casing)
        {
            if (string.IsNullOrEmpty(src))
                return (src);

            switch (casing)
            {
                case Due_StringCasingTransform.DontChange:
                    return (src);
                case Due_StringCasingTransform.FirstUpperOthersLower:
                    return (src.Substring(0, 1).ToUpper() + src.Substring(1).ToLower());
                case Due_StringCasingTransform.TitleCase:
                    return (System.Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(src));
                case Due_StringCasingTransform.UpperCase:
                    return (src.ToUpper());
                default:
                    return (src);
            }
        }
        /// <summary>
        /// Extension overload with an int.MaxValue limit, so it only ever replaces null.
        /// </summary>
        public static string ToString(this string src, string defaultValIfNull)
        {
            return ToString(src, defaultValIfNull, int.MaxValue);
        }

        /// <summary>
        /// Truncates to the first maxLength characters, so "abcdef" with maxLength 3 gives "abc".
        /// </summary>
        public static string ToString(string src, string defaultValIfNull, int maxLength)
        {
            if (src == null)
            {
                return (defaultValIfNull);
            }

            if (src.Length > maxLength)
            {
                return (src.Substring(0, maxLength));
            }

            return (src);
        }

        public static string ToString(Exception exc)
        {
            if (exc == null)
                return (string.Empty);

            return (exc.ToString());
        }
        /// <summary>
        /// Truncates to maxLength and then right-pads with fillChar up to minLength, so "ab" with
        /// max 5, min 4 and '.' gives "ab..". A null result stays null.
        /// </summary>
        public static string ToString(string src, string defaultValIfNull, int maxLength, int minLength, char fillChar)
        {
            string returnVal = ToString(src, defaultValIfNull, maxLength);
            if (returnVal != null && returnVal.Length < minLength)
            {
                returnVal = returnVal.PadRight(minLength, fillChar);
            }

            return returnVal;
        }
        public static string ToSingleLineUntabifiedString(object val, string defaultValIfNull)
        {
            string sVal = ToString(val, defaultValIfNull);
            if (sVal == null)
            {
                return (defaultValIfNull);
            }
            // Trims the outer whitespace, then deletes every CR, LF and tab, interior ones
            // included, without putting a space in their place, so "a\r\nb" becomes "ab".
            return (sVal.Trim().Replace("\r", string.Empty).Replace("\n", string.Empty).Replace("\t", string.Empty));
        }
        /// <summary>
        /// Inserts a space before an upper-case letter that follows a lower-case one and before the
        /// first digit of a run, and turns '.' and '_' into spaces: "OrderId2" gives "Order Id 2"
        /// and "my_value" gives "my value". prevChar starts as 'A', so a leading capital gets no
        /// space, but a leading digit does.
        /// </summary>
        public static string FromCamelCasingToPhrase(this string srcStr)
        {
            if (srcStr == null)
            {
                return (null);
            }

            StringBuilder newBuffer = new StringBuilder();

            char prevChar = 'A';

            foreach (char currentChar in srcStr)
            {
                if (char.IsUpper(currentChar) && char.IsLower(prevChar))
                {
                    newBuffer.Append(Space);
                }
                else if (char.IsDigit(currentChar) && !char.IsDigit(prevChar))
                {
                    newBuffer.Append(Space);
                }

                if (currentChar == '.' || currentChar == '_')
                {
                    newBuffer.Append(Due_StringUtils.Space);
                }
                else
                {
                    newBuffer.Append(currentChar);
                }
                prevChar = currentChar;
            }

            return (newBuffer.ToString());
        }
        /// <summary>
        /// Returns the first entry that has content according to HasContent, and defaultIfNull when
        /// no entry does; a null or empty array returns an empty string instead of defaultIfNull.
        /// </summary>
        public static String GetSafeFallBackContent(string[] strings, string defaultIfNull)
        {
            if (strings == null || strings.Length == 0)
            {
                return (string.Empty);
            }

            foreach (string s in strings)
            {
                if (HasContent(s))
                {
                    return s;
                }
            }

            return defaultIfNull;
        }

        public static string RemoveEmptyLines(string s)
        {
            if (s == null)
            {
                return (s);
            }

            // Repeats until no doubled break remains, replacing CRLFCRLF and LFLF each with one
            // CRLF; for example, "a\r\n\r\n\r\nb" needs two passes to end as "a\r\nb".
            while(s.IndexOf(ReturnNewLine + ReturnNewLine) >= 0 || s.IndexOf(NewLine + "" + NewLine) >= 0)
            {
                s = s.Replace(ReturnNewLine + ReturnNewLine, ReturnNewLine);
                s = s.Replace(NewLine + "" + NewLine, ReturnNewLine);
            }

            return (s);
        }
        /// <summary>
        /// Must be used rather than Int.TryParse because the OS localized digits (useful with indexed strings)...
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public static bool AreAllValidNumericIntChars(this string str)
        {
            // True when str is exactly the current culture's lone sign or infinity symbol.
            // Otherwise it is true only when every character is a digit or a sign, so "+7" and
            // "1-5" pass, "1.5" fails and an empty string passes. Char.IsDigit accepts any Unicode
            // decimal digit.
            bool result = true;

            if (str == System.Globalization.NumberFormatInfo.CurrentInfo.NegativeSign |

            str == System.Globalization.NumberFormatInfo.CurrentInfo.NegativeInfinitySymbol |

            str == System.Globalization.NumberFormatInfo.CurrentInfo.PositiveInfinitySymbol |

            str == System.Globalization.NumberFormatInfo.CurrentInfo.PositiveSign)
            {
                return (result);
            }

            // a sign may also stand inside the number (e.g. "-15")
            string signs = System.Globalization.NumberFormatInfo.CurrentInfo.NegativeSign +
                System.Globalization.NumberFormatInfo.CurrentInfo.PositiveSign;

            foreach (char c in str)
            {
                result &= Char.IsDigit(c) || signs.IndexOf(c) >= 0;
            }

            return (result);

        }
        /// <summary>
        /// Must be used rather than Int.TryParse because the OS localized digits (useful with indexed strings)...
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public static bool AreAllValidNumericDoubleChars(string str)
        {
            // Same scheme as AreAllValidNumericIntChars, but the current culture's decimal and
            // group separators are also allowed, whether alone or among digits; an empty string
            // also returns true.
            bool result = true;

            if (str == System.Globalization.NumberFormatInfo.CurrentInfo.NegativeSign |

                str == System.Globalization.NumberFormatInfo.CurrentInfo.NegativeInfinitySymbol |

                str == System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator |
                str == System.Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator |

                str == System.Globalization.NumberFormatInfo.CurrentInfo.PositiveInfinitySymbol |

                str == System.Globalization.NumberFormatInfo.CurrentInfo.PositiveSign)
            {
                return (result);
            }

            // a sign or separator may also stand inside the number (e.g. "-1.5")
            string signsAndSeparators = System.Globalization.NumberFormatInfo.CurrentInfo.NegativeSign +
                System.Globalization.NumberFormatInfo.CurrentInfo.PositiveSign +
                System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator +
                System.Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator;

            foreach (char c in str)
            {
                result &= Char.IsDigit(c) || signsAndSeparators.IndexOf(c) >= 0;
            }

            return (result);

        }

        /// <summary>
        /// A null value gives defaultValueIfNull, which may itself be null, and so does text that
        /// is empty after conversion. Any other text must be in a Guid format, or the Guid
        /// constructor throws FormatException.
        /// </summary>
        public static Guid? ToGuid(object value, Guid? defaultValueIfNull)
        {
            if (value == null && !defaultValueIfNull.HasValue)
                return (null);

            if (value == null && defaultValueIfNull.HasValue)
                return (defaultValueIfNull);

            string sVal = ToString(value, string.Empty);

            if (string.IsNullOrEmpty(sVal))
                return (defaultValueIfNull);

            return (new Guid(sVal));
        }

        public static string GetRandomString()
        {
            // Gives the decimal digits of the absolute hash of a fresh Guid's text, at most 10
            // characters; Math.Abs throws OverflowException if the hash equals int.MinValue.
            return (Math.Abs(Guid.NewGuid().ToString().GetHashCode()).ToString());
        }
        public static string GetRandomString(int minLength, int maxLength, char paddingChar)
        {
            // Builds the same digit string, then cuts it to maxLength or left-pads it with
            // paddingChar up to minLength: "12345" with min 8 and '0' gives "00012345".
            string result = Math.Abs(Guid.NewGuid().ToString().GetHashCode()).ToString();

            if (result.Length > maxLength)
            {
                return (result.Substring(0, maxLength));
            }

            if (result.Length < minLength)
            {
                return (result.PadLeft(minLength, paddingChar));
            }

            return (result);
        }

        public static bool AtLeastOneMatches(Regex[] regexes, string val)
        {
            // Returns true at the first regex that matches val, and false when none matches or the
            // array is empty.
            foreach (Regex r in regexes)
            {
                if (r.IsMatch(val))
                    return (true);
            }

            return (false);
        }
        #endregion
    }
}
