/*
 * Converts between DateTime values and strings in a few fixed layouts: day/month/year with an
 * optional dotted time, and compact year-first tokens. It also builds the first and last second of
 * a day for range queries. Parsing from a string goes through GetDateTime, which returns the
 * caller's default on empty or unparsable input. The string overloads of GetShortDate and of the
 * lower and upper limits parse first and then hand the result to their DateTime overloads. The
 * compact layouts come from the two format getters so that formatting and parsing use the same
 * patterns. The class holds no state.
 */
using System;
using System.Globalization;   
using System.Threading;

using Due.Globalization;

namespace Due.Utils
{
	public static class Due_DateUtils
	{
        public static string GetShortTime(DateTime dt)
        {
            return dt.ToShortTimeString();
        }

    /// <summary>
    /// Input that is empty or cannot be parsed turns into the formatted default rather than an
    /// exception, because GetDateTime swallows parse failures.
    /// </summary>
    public static string GetShortDate( String dateToken, DateTime defaultIfEmptyOrNull  )
		{		
            DateTime dt = GetDateTime(dateToken, defaultIfEmptyOrNull);
            return GetShortDate( dt );
		}

    public static string GetShortDateTime(DateTime dt)
    {  
        // With no provider, the current culture renders the '/' in the pattern, so the date
        // separator can differ from a literal slash.
        return dt.ToString("dd/MM/yyyy HH:mm:ss");
    }
    
    public static string GetShortDate(DateTime dt)
    {
        return dt.ToString("dd/MM/yyyy");
    }

        /// <summary>
        /// Unlike GetDateTime, a bad date or time here throws instead of falling back. The time
        /// part uses a dot between hours and minutes.
        /// </summary>
        public static DateTime GetDateTimeComposition(String dateToken, String timeToken)
        {
            if (Due_StringUtils.HasContent(timeToken) == false)
            {
                // A missing time defaults to ten o'clock.
                timeToken = "10.00";
            }

            // Pads a one-digit hour so that it fits HH: "9.30" becomes "09.30", and "13/02/2008"
            // plus that time parses to 13 Feb 2008 09:30. Only one zero is added, so "9.5" becomes
            // "09.5" and then fails to parse.
            if (timeToken.Length < 5)
            {
                timeToken = "0" + timeToken;
            }

            String d = dateToken + " " + timeToken;

            String format = "dd/MM/yyyy HH.mm";

            //convert.
            try
            {
                return DateTime.ParseExact(d, format, Due_LocalizationInfo.DEFAULT_CULTURE);
            }
            catch (Exception exc)
            {
                // Wraps the parse error so that the message carries both the composed string and
                // the pattern that was tried.
                throw new InvalidOperationException(String.Format("Impossibile convertire la data '{0}' nel formato '{1}'", d, format), exc);
            }
        }

        /// <summary>
        /// Return the date from a string. In case of error return the defaultIfEmptyOrNull
        /// value.
        /// </summary>
        /// <param name="dateToken"></param>
        /// <param name="defaultIfEmptyOrNull"></param>
        /// <returns></returns>
        public static DateTime GetDateTime(String dateToken, DateTime defaultIfEmptyOrNull)
        {
            if (Due_StringUtils.HasContent(dateToken) == false)
                return defaultIfEmptyOrNull;
            try
            {
                // A space marks a token that carries a time, as in "13/02/2008 09.30". Without a
                // space only the day/month/year pattern is tried.
                if (dateToken.Contains(" "))
                {
                    return DateTime.ParseExact(dateToken, "dd/MM/yyyy HH.mm", Due_LocalizationInfo.DEFAULT_CULTURE);
                }
                return DateTime.ParseExact(dateToken, "dd/MM/yyyy", Due_LocalizationInfo.DEFAULT_CULTURE);
            }
            catch
            {
                return defaultIfEmptyOrNull;
            }
        }
        
    public static System.DateTime GetDateLowerLimit(string dateToken, System.DateTime defaultIfEmptyOrNull)
    {
      DateTime dt = GetDateTime(dateToken, defaultIfEmptyOrNull);
      return GetDateLowerLimit(dt);
    }

    public static System.DateTime GetDateLowerLimit(System.DateTime dt)
    {
      return dt.Date;
    }
    
    public static System.DateTime GetDateUpperLimit(string dateToken, System.DateTime defaultIfEmptyOrNull)
    {
      DateTime dt = GetDateTime(dateToken, defaultIfEmptyOrNull);
      return GetDateUpperLimit(dt);
    }

    /// <summary>
    /// Date Upper Limit restituisce la mezzanotte meno 1 secondo dello stesso giorno.
    /// </summary>
    /// <param name="dt"></param>
    /// <returns></returns>
    public static System.DateTime GetDateUpperLimit(System.DateTime dt)
    {
      // Yields 23:59:59 of the same day with zero milliseconds. For example, 13 Feb 2008 15:20
      // becomes 13 Feb 2008 23:59:59.
      return dt.Date.AddHours(23).AddMinutes(59).AddSeconds(59);
    }

        /// <summary>
        /// If the the datetimes given are equals, a lower limit and higher limit
        /// will be applied to allow a 'realistic' range comparison
        /// For example: 2008/02/13 00:13:55.190 became 2008/02/13 00:00:00. 
        ///       and the other one became  2008/02/13 23:59:59
        /// </summary>
        /// <param name="dtFrom"></param>
        /// <param name="dtTo"></param>
        public static void EnsureOneDayRange(ref DateTime dtFrom, ref DateTime dtTo)
        {
            // Widens the range only when both values are exactly equal. Values that differ by even
            // one tick are left as they are.
            if (dtFrom == dtTo)
            {
                dtFrom = GetDateLowerLimit(dtFrom);
                dtTo = GetDateUpperLimit(dtTo);
            }
        }
        
        public static DateTime GetDateTime(Int64 dateTicks)
        {
            return new DateTime(dateTicks);
        }
        
        public static String GetCompactReverseDateTimeFormat()
        {
            //yyyyMMddHHmmss
            return "yyyyMMddHHmmss";
        }

    /// <summary>
    /// Extension method. For example, 30 Apr 2010 14:05:09 becomes "20100430140509".
    /// </summary>
    public static String GetCompactReverseDateTime(this DateTime dateTime)
    {
      String format = GetCompactReverseDateTimeFormat();
      return dateTime.ToString(format);
    }
    
        public static String GetCompactReverseDateFormat()
        {
            //yyyyMMdd
            return "yyyyMMdd";
        }

    public static String GetCompactReverseDate(DateTime dateTime)
    {
      String format = GetCompactReverseDateFormat();
      return dateTime.ToString(format);
    }
    
    public static System.Globalization.DateTimeFormatInfo GetCompactReverseDateFormatInfo()
    {
      // Both patterns are set to the fourteen-character date-and-time layout. The parse below
      // passes its own explicit format, so this object mainly supplies the remaining culture
      // settings.
      return new System.Globalization.DateTimeFormatInfo() {
          ShortDatePattern = GetCompactReverseDateTimeFormat()
        , LongDatePattern = GetCompactReverseDateTimeFormat()
      };
    }

    public static System.DateTime GetDateFromCompactReverseFormat(String date)
    {
      if (Due_StringUtils.HasContent(date) == false) throw new ArgumentException("Cannot get the date from an empty or null string");
      // The length picks the layout: 8 characters is read as yyyyMMdd, and any other length as
      // yyyyMMddHHmmss. Any length other than 8 or 14 makes ParseExact throw a FormatException.
      String format = (date.Length == 8) ? GetCompactReverseDateFormat() : GetCompactReverseDateTimeFormat();
      System.Globalization.DateTimeFormatInfo dateTimeInfo = GetCompactReverseDateFormatInfo();
      System.DateTime d = System.DateTime.ParseExact(date, format, dateTimeInfo);
      return d;
    }

    public static String GetShortTimePattern()
        {
            return Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortTimePattern;
    }

    public static String GetShortDatePattern()
        {
            return Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern;
        }

        /// <summary>
        /// Garantisce che la data restituita è diversa dall'ultima 'chiamata'
        /// </summary>
        /// <returns></returns>
        public static DateTime GetUniqueDate()
        {
            // The empty loop spins, without sleeping, until the clock moves past the tick captured
            // at entry. A fresh Now is then read, so a second call on the same thread starts at or
            // after the first result and always returns a later value. How long it spins depends
            // on the system clock resolution.
            long ticks = DateTime.Now.Ticks;
            while (ticks == DateTime.Now.Ticks)
            {
            }
            return DateTime.Now;
        }

        /// <summary>
         /// Convert a token like 20100430000000 into the equivalent datetime.
        /// </summary>
        /// <param name="dateToken"></param>
        /// <returns></returns>
        public static System.DateTime FromCompactReverseDateTime(String dateToken)
        {
            if (Due_StringUtils.HasContent(dateToken) == false)
            {
                throw new ArgumentException("Cannot get a datetime from an empty or null string", "dateToken");
            }

            //argument 0, 4 anno.
            //argument 4, 2 mese.
            //argument 6, 2 giorno.
            //argument 8, 2 ora.
            //argument 10, 2 minuti.
            //argument 12, 2 secondi.
            DateTime d = new DateTime(
                  Due_MathUtils.ToInt32NotNullable(dateToken.Substring(0, 4) ,0)
                , Due_MathUtils.ToInt32NotNullable(dateToken.Substring(4, 2) ,0)
                , Due_MathUtils.ToInt32NotNullable(dateToken.Substring(6, 2) ,0)
                , Due_MathUtils.ToInt32NotNullable(dateToken.Substring(8, 2),0 )
                , Due_MathUtils.ToInt32NotNullable(dateToken.Substring(10, 2),0 )
                , Due_MathUtils.ToInt32NotNullable(dateToken.Substring(12, 2),0 )
                );
            return d;
        }

        /// <summary>
        /// Convert a token like 20100430 into the equivalent datetime.
        /// </summary>
        /// <param name="dateToken"></param>
        /// <returns></returns>
        public static System.DateTime FromCompactReverseDate(String dateToken)
        {
            if (Due_StringUtils.HasContent(dateToken) == false)
            {
                throw new ArgumentException("Cannot get a date from an empty or null string", "dateToken");
            }

            //argument 0, 4 anno.
            //argument 4, 2 mese.
            //argument 6, 2 giorno.
            DateTime d = new DateTime(
                  Due_MathUtils.ToInt32NotNullable(dateToken.Substring(0, 4) ,0)
                , Due_MathUtils.ToInt32NotNullable(dateToken.Substring(4, 2) ,0)
                , Due_MathUtils.ToInt32NotNullable(dateToken.Substring(6, 2) ,0)
                );
            return d;
        }

        /// <summary>
        /// Convert a token like 2010-01-30 into the equivalent datetime.
        /// </summary>
        /// <param name="dateToken"></param>
        /// <returns></returns>
        public static System.DateTime FromReverseDate(String dateToken)
        {
            if (Due_StringUtils.HasContent(dateToken) == false)
            {
                throw new ArgumentException("Cannot get a date from an empty or null string", "dateToken");
            }

            //argument 0, 4 anno.
            //argument 5, 2 mese.
            //argument 8, 2 giorno.
            DateTime d = new DateTime(
                  Due_MathUtils.ToInt32NotNullable(dateToken.Substring(0, 4), 0)
                , Due_MathUtils.ToInt32NotNullable(dateToken.Substring(5, 2), 0)
                , Due_MathUtils.ToInt32NotNullable(dateToken.Substring(8, 2), 0)
                );
            return d;
        }

        /// <summary>
        /// http://msdn.microsoft.com/en-us/library/system.datetime.tostring.aspx
        /// 1998-03-02 23:54:05.480
        /// </summary>
        /// <param name="dateTime"></param>
        /// <returns></returns>
        public static DateTime FromSqlFormat(string dateTime)
        {
            // DateTime.Parse with no provider reads the string using the current thread culture.
            return DateTime.Parse(dateTime);
        }
	}
}
