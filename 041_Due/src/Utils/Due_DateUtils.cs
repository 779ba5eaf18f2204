using System;
using System.Globalization;
using Due.Globalization;

namespace Due.Utils
{
    /// <summary>
    /// Classe che fornisce degli helper di utilità sul trattamento delle date
    /// </summary>
    public class Due_DateUtils
    {
        /// <summary>
        /// Restituisce la data ad orario nel formato stabilito
        /// </summary>
        /// <param name="dt"></param>
        /// <returns></returns>
        public static string GetShortTime(DateTime dt)
        {
            return dt.ToShortTimeString();
        }

        /// <summary>
        /// Restituisce la data a partire da una stringa, separatori ed anni digitati: % (anno corrente), %%(anno precedente), %%%(anno precedente a quello precedente) 
        /// </summary>
        /// <param name="dateToken"></param>
        /// <returns>una stringa fornita nel formato: dd/MM/yyyy</returns>
        /// <param name="defaultIfEmptyOrNull" > </param>
        public static string GetShortDate(string dateToken, DateTime defaultIfEmptyOrNull)
        {
            DateTime dt = GetDateTime(dateToken, defaultIfEmptyOrNull);
            return GetShortDate(dt);
        }

        /// <summary>
        /// Restituisce la data nel formato stabilito
        /// </summary>
        /// <param name="dt"></param>
        /// <returns></returns>
        public static string GetShortDateTime(DateTime dt)
        {
            return dt.ToString("dd/MM/yyyy HH:mm:ss");
        }

        /// <summary>
        /// Restituisce la data nel formato stabilito
        /// </summary>
        /// <param name="dt"></param>
        /// <returns></returns>
        public static string GetShortDate(DateTime dt)
        {
            return dt.ToString("dd/MM/yyyy");
        }

        /// <summary>
        /// Ricavo la data a partire dalla stringa della data ed della stringa dell'orario.
        /// Formati attesi:
        ///   dateToken: dd/MM/yyyy
        ///   timeTokent: HH.mm.ss
        /// </summary>
        /// <param name="dateToken"></param>
        /// <param name="timeToken"> </param>
        /// <returns></returns>
        public static DateTime GetDateTimeComposition(string dateToken, string timeToken)
        {
            if (!Due_StringUtils.HasContent(timeToken))
            {
                timeToken = "10.00";
            }

            if (timeToken.Length < 5)
            {
                timeToken = "0" + timeToken;
            }

            string stringToParse = dateToken + " " + timeToken;

            string formatToParse = "dd/MM/yyyy HH.mm";

            try
            {
                DateTime dt = DateTime.ParseExact(stringToParse, formatToParse, Due_LocalizationInfo.DEFAULT_CULTURE);
                return dt;
            }
            catch (Exception ex)
            {
                throw new InvalidOperationException(
                    string.Format("Impossibile convertire la data '{0}' nel formato '{1}'",
                                    stringToParse, formatToParse), ex);
            }
        }

        /// <summary>
        /// Restituisce la data dalla stringa convertendo alla data precisa gli eventuali anni specificati con i % (anno corrente), %%(anno precedente), %%%(anno precedente a quello precedente) 
        /// </summary>
        /// <param name="dateToken">stringa con annotata una data</param>
        /// <param name="defaultIfEmptyOrNull"> </param>
        /// <returns>una data</returns>
        public static DateTime GetDateTime(string dateToken, DateTime defaultIfEmptyOrNull)
        {
            if (!Due_StringUtils.HasContent(dateToken))
                return defaultIfEmptyOrNull;

            try
            {
                if (dateToken.Contains(" "))
                {
                    return DateTime.ParseExact(dateToken, "dd/MM/yyyy HH.mm", Due_LocalizationInfo.DEFAULT_CULTURE);
                }

                return DateTime.ParseExact(dateToken, "dd/MM/yyyy", Due_LocalizationInfo.DEFAULT_CULTURE);
            }
            catch {}

            return defaultIfEmptyOrNull;
        }

        /// <summary>
        /// Per la il valore dell'estremo della data da interrogare
        /// </summary>
        /// <param name="dateToken"></param>
        /// <param name="defaultIfEmptyOrNull"> </param>
        /// <returns></returns>
        public static DateTime GetDateLowerLimit(string dateToken, DateTime defaultIfEmptyOrNull)
        {
            DateTime dt = GetDateTime(dateToken, defaultIfEmptyOrNull);
            return GetDateLowerLimit(dt);
        }

        public static DateTime GetDateLowerLimit(DateTime dt)
        {
            return dt.Date;
        }

        public static DateTime GetDateUpperLimit(string dateToken, DateTime defaultIfEmptyOrNull)
        {
            DateTime dt = GetDateTime(dateToken, defaultIfEmptyOrNull);
            return GetDateUpperLimit(dt);
        }

        public static DateTime GetDateUpperLimit(DateTime dt)
        {
            DateTime dtLow = dt.Date;
            DateTime dt2 = dtLow.AddHours(23.0);
            DateTime dt3 = dt2.AddMinutes(59.0).AddSeconds(59.0);

            return dt3;
        }

        public static void EnsureOneDayRange(ref DateTime dtFrom, ref DateTime dtTo)
        {
            if (dtFrom == dtTo)
            {
                dtFrom = GetDateLowerLimit(dtFrom);
                dtTo = GetDateUpperLimit(dtTo);
            }
        }

        #region Lavorazione del db date

        /// <summary>
        /// Restituisce la DateTime a partire da un valore di ticks nel
        /// formato del DB
        /// </summary>
        /// <param name="dateTicks">variabile di tipo long rappresentante il valore di una data (ticks)</param>
        /// <returns></returns>
        public static DateTime GetDateTime(long dateTicks)
        {
            return new DateTime(dateTicks);
        }

        public static string GetCompactReverseDateTimeFormat()
        {
            return "yyyyMMddHHmmss";
        }

        public static string GetCompactReverseDateTime(DateTime dateTime)
        {
            string format = GetCompactReverseDateTimeFormat();
            return dateTime.ToString(format);
        }

        public static string GetCompactReverseDateFormat()
        {
            return "yyyyMMdd";
        }

        public static string GetCompactReverseDate(DateTime dateTime)
        {
            string format = GetCompactReverseDateFormat();
            return dateTime.ToString(format);
        }

        public static DateTimeFormatInfo GetCompactReverseDateFormatInfo()
        {
            return new DateTimeFormatInfo
            {
                ShortDatePattern = GetCompactReverseDateTimeFormat(),
                LongDatePattern = GetCompactReverseDateTimeFormat()
            };
        }

        /// <summary>
        /// Conversione da una data in stringa:aaaammdd oppure aaaammddhhmmss a
        /// data datetime
        /// </summary>
        /// <param name="date"></param>
        /// <returns></returns>
        public static DateTime GetDateFromCompactReverseFormat(string date)
        {
            if (!Due_StringUtils.HasContent(date))
            {
                throw new ArgumentException("Cannot get the date from an empty or null string");
            }

            string format = (date.Length == 8) ? GetCompactReverseDateFormat() : GetCompactReverseDateTimeFormat();
            DateTimeFormatInfo dtFormat = GetCompactReverseDateFormatInfo();

            DateTime d = DateTime.ParseExact(date, format, dtFormat);
            return d;
        }

        /// <summary>
        /// Restituisce una data fino ai millisecondi
        /// </summary>
        /// <returns></returns>
        public static DateTime GetUniqueDate()
        {
            long oldTicks = DateTime.Now.Ticks;
            long curTicks;

            do
            {
                curTicks = DateTime.Now.Ticks;
            } while (oldTicks == curTicks);
                     
            return DateTime.Now;
        }

        /// <summary>
        /// converte la stringa yyyyMMddhhmmss in un DateTime
        /// </summary>
        /// <param name="dateToken"></param>
        /// <returns></returns>
        public static DateTime FromCompactReverseDateTime(string dateToken)
        {
            if (!Due_StringUtils.HasContent(dateToken))
                throw new ArgumentException("Cannot get a datetime from an empty or null string", "dateToken");

            var ret = new DateTime(
                    Due_MathUtils.ToInt32NotNullable(dateToken.Substring(0, 4), 0),
                    Due_MathUtils.ToInt32NotNullable(dateToken.Substring(4, 2), 0),
                    Due_MathUtils.ToInt32NotNullable(dateToken.Substring(6, 2), 0),
                    Due_MathUtils.ToInt32NotNullable(dateToken.Substring(8, 2), 0),
                    Due_MathUtils.ToInt32NotNullable(dateToken.Substring(10, 2), 0),
                    Due_MathUtils.ToInt32NotNullable(dateToken.Substring(12, 2), 0));

            return ret;
        }

        /// <summary>
        /// converte la stringa yyyyMMdd in un datetime
        /// </summary>
        /// <param name="dateToken"></param>
        /// <returns></returns>
        public static DateTime FromCompactReverseDate(string dateToken)
        {
            if (!Due_StringUtils.HasContent(dateToken))
                throw new ArgumentException("Cannot get a date from an empty or null string", "dateToken");

            var ret = new DateTime(
                    Due_MathUtils.ToInt32NotNullable(dateToken.Substring(0, 4), 0),
                    Due_MathUtils.ToInt32NotNullable(dateToken.Substring(4, 2), 0),
                    Due_MathUtils.ToInt32NotNullable(dateToken.Substring(6, 2), 0));

            return ret;
        }

        /// <summary>
        /// converte la stringa yyyy-MM-dd in un DateTime
        /// </summary>
        /// <param name="dateToken"></param>
        /// <returns></returns>
        public static DateTime FromReverseDate(string dateToken)
        {
            if (!Due_StringUtils.HasContent(dateToken))
                throw new ArgumentException("Cannot get a date from an empty or null string", "dateToken");

            var ret = new DateTime(
                    Due_MathUtils.ToInt32NotNullable(dateToken.Substring(0, 4), 0),
                    Due_MathUtils.ToInt32NotNullable(dateToken.Substring(5, 2), 0),
                    Due_MathUtils.ToInt32NotNullable(dateToken.Substring(8, 2), 0));

            return ret;
        }

        #endregion

        /// <summary>
        /// Fornisce un datetime avendo come input una stringa di data del formato di SQLServer
        /// </summary>
        /// <param name="dateTime"></param>
        /// <returns></returns>
        public static DateTime FromSqlFormat(string dateTime)
        {
            return DateTime.Parse(dateTime);
        }
    }
}
