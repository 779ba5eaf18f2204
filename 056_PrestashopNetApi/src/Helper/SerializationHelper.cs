/*
 * Converts between .NET values and the text the web service exchanges. Requests and responses go
 * through DataContractSerializer: Serialize turns a Request into bytes and Deserialize reads a
 * Response back from a stream. Dates, floats, doubles and booleans use fixed invariant-culture
 * formats, so the output does not depend on the machine's locale. Each Parse or TryParse method is
 * meant to read what the matching ToString method writes.
 */
using System;
using System.IO;
using System.Xml;

using System.Runtime.Serialization;
using System.Globalization;
using log4net;
using Prestashop.Net.Api.Model;
using System.Drawing.Imaging;

namespace Prestashop.Net.Api.Helper
{
    public static class SerializationHelper
    {
        /// <summary>
        /// The logger is named by the class's short name, not its full namespace-qualified name.
        /// </summary>
        private readonly static ILog logger = log4net.LogManager.GetLogger(typeof(SerializationHelper).Name);

        private const string DateFormat = "yyyy-MM-dd HH:mm:ss";
        private const string BirthdayFormat = "yyyy-MM-dd";

        #region Public Methods

        /// <summary>
        /// Any read failure, including malformed XML, is logged and swallowed and returns a newly
        /// constructed Response, so callers cannot tell a failed read from a reply that carried no
        /// data.
        /// </summary>
        internal static Response Deserialize(Stream responseStream)
        {
            var serializer = new DataContractSerializer(typeof(Response));
            try
            {
                return (Response)serializer.ReadObject(responseStream);
            }
            catch (Exception ex)
            {
                logger.Error(ex);

                return new Response();
            }
        }

        /// <summary>
        /// The stream starts at capacity zero and grows as the serializer writes. ToArray copies
        /// only the written bytes. Unlike Deserialize, exceptions here propagate to the caller.
        /// </summary>
        internal static byte[] Serialize(Request request)
        {
            using (var requestStream = new MemoryStream(0))
            {
                var serializer = new DataContractSerializer(typeof(Request));
                serializer.WriteObject(requestStream, request);
                return requestStream.ToArray();
            }
        }

        #endregion

        /// <summary>
        /// A new serializer is built for each call, and the type must be serializable by
        /// DataContractSerializer. Errors are not caught here.
        /// </summary>
        internal static object Deserialize(XmlReader reader, Type type)
        {
            var serializer = new DataContractSerializer(type);
            return serializer.ReadObject(reader);
        }

        internal static void Serialize(XmlWriter writer, Type type, object graph)
        {
            var serializer = new DataContractSerializer(type);
            serializer.WriteObject(writer, graph);
        }

        /// <summary>
        /// The match must be exact, with seconds and a 24-hour clock. Any other shape throws
        /// FormatException, and null throws ArgumentNullException.
        /// </summary>
        internal static DateTime ParseDate(this string value)
        {
            return DateTime.ParseExact(value, DateFormat, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// This returns null for null input or any text that does not match DateFormat exactly,
        /// instead of throwing.
        /// </summary>
        internal static DateTime? TryParseDate(string value)
        {
            DateTime date;

            var result = DateTime.TryParseExact(value, DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out date);

            if (result) return date;

            return null;
        }

        /// <summary>
        /// This is a date-only match, so the time part of the result is midnight.
        /// </summary>
        internal static DateTime? TryParseBirthdayDate(this string value)
        {
            DateTime date;

            var result = DateTime.TryParseExact(value, BirthdayFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out date);

            if (result) return date;

            return null;
        }

        /// <summary>
        /// Fractional seconds are dropped, and the output parses back through ParseDate.
        /// </summary>
        public static string DateToString(DateTime value)
        {
            return value.ToString(DateFormat, CultureInfo.InvariantCulture);
        }

        internal static string BirthdayToString(this DateTime value)
        {
            return value.ToString(BirthdayFormat, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// "1,234.5" parses to 1234.5 and "1e3" to 1000. A comma is read only as a group separator,
        /// never as a decimal one.
        /// </summary>
        internal static float? TryParseFloat(string value)
        {
            const NumberStyles style = NumberStyles.AllowLeadingWhite | NumberStyles.AllowTrailingWhite | NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint | NumberStyles.AllowThousands | NumberStyles.AllowExponent;

            // prestashop want '.' as decimal separator
            float result;
            bool b = float.TryParse(value, style, CultureInfo.InvariantCulture, out result);

            // if not parsable, return null
            if (!b)
            {
                return null;
            }

            return result;
        }

        /// <summary>
        /// Null becomes an empty string. Otherwise the text uses a '.' decimal separator with no
        /// grouping, so 3.5f becomes "3.5".
        /// </summary>
        internal static string FloatToString(float? value)
        {
            if (!value.HasValue)
            {
                return string.Empty;
            }

            // prestashop want '.' as decimal separator
            return value.Value.ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// This uses the same accepted styles as TryParseFloat, at double precision.
        /// </summary>
        internal static double? TryParseDouble(string value)
        {
            const NumberStyles style = NumberStyles.AllowLeadingWhite | NumberStyles.AllowTrailingWhite | NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint | NumberStyles.AllowThousands | NumberStyles.AllowExponent;

            // prestashop want '.' as decimal separator
            double result;
            bool b = double.TryParse(value, style, CultureInfo.InvariantCulture, out result);

            // if not parsable, return null
            if (!b)
            {
                return null;
            }

            return result;
        }

        internal static string DoubleToString(double? value)
        {
            if (value == null || !value.HasValue)
            {
                return string.Empty;
            }

            // prestashop want '.' as decimal separator
            return value.Value.ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Only the exact text "1" is true, so "true", " 1" and null all give false.
        /// </summary>
        internal static bool ParseBoolean(string value)
        {
            return "1".Equals(value);
        }

        /// <summary>
        /// This is the inverse of ParseBoolean, so the values round-trip.
        /// </summary>
        internal static string BooleanToString(bool value)
        {
            return value ? "1" : "0";
        }
    }
}
