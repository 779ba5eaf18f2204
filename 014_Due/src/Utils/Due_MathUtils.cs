using System;
using FenreTix;
using System.Data;
using System.Windows;
using Due.Globalization;
using log4net;
using System.Globalization;

namespace Due.Utils
{
    public static class Due_MathUtils
	{
		#region Private

		private static ILog _log = LogManager.GetLogger(typeof(Due_MathUtils));
		#endregion


		#region Sconti
		public static double GetImponibileScontato(
			double? nullableImponibile,
			double? nullableSconto1,
			double? nullableSconto2,
			double? nullableSconto3,
			double? nullableSconto4)
		{
			double imponibile = Due_MathUtils.ToDoubleNotNullable(nullableImponibile, 0);

			double fatoreDiSconto = GetFattoreDiScontoTotaleNormalizzato(nullableSconto1,
				nullableSconto2,
				nullableSconto3,
				nullableSconto4);

			double imponibileScontato = imponibile * fatoreDiSconto;


			return imponibileScontato;
		}

		public static double GetFattoreDiScontoTotaleNormalizzato(
			double? nullableSconto1,
			double? nullableSconto2,
			double? nullableSconto3,
			double? nullableSconto4)
		{
			double sconto1 = Due_MathUtils.ToDoubleNotNullable(nullableSconto1, 0);
			double sconto2 = Due_MathUtils.ToDoubleNotNullable(nullableSconto2, 0);
			double sconto3 = Due_MathUtils.ToDoubleNotNullable(nullableSconto3, 0);
			double sconto4 = Due_MathUtils.ToDoubleNotNullable(nullableSconto4, 0);

			double fatoreDiSconto = 
				(1.0 - (sconto1 / 100)) *
				(1.0 - (sconto2 / 100)) *
				(1.0 - (sconto3 / 100)) *
				(1.0 - (sconto4 / 100));

			return fatoreDiSconto;
		}

		#endregion


		public static bool IsNumeric(object value)
		{
			if (value == null)
				return false;
			try
			{
				double.Parse(value.ToString(), NumberStyles.Any);
				return true;
			}
			catch
			{
				return false;
			}
		}

		public static bool IsInteger(object value)
		{
			if (value == null)
				return false;
			try
			{
				Int32.Parse(value.ToString());
				return true;
			}
			catch
			{
				return false;
			}
		}

		public static bool IsLong(object value)
		{
			if (value == null)
				return false;
			try
			{
				Int64.Parse(value.ToString());
				return true;
			}
			catch
			{
				return false;
			}
		}
		
		/// <summary>
		/// Restituisce un numero random compreso tra 0 e 1
		/// </summary>
		/// <returns></returns>
		public static double GetRnd()
		{
			long timestamp = DateTime.Now.Ticks;
			long tmp;
			do
			{
				tmp = timestamp;
				timestamp = DateTime.Now.Ticks;
			}
			while (tmp == timestamp);

			timestamp = DateTime.Now.Ticks;
			Random rnd = new Random((int)timestamp);
			
			return rnd.NextDouble();
		}

		public static int Constraint(this int val, int min, int max)
		{
			if (val < min)
				return min;   
			if (val > max)
				return max;
			return val;
		}

		public static double Constraint(this double val, double min, double max)
		{
			if (val < min)
				return min;
			if (val > max)
				return max;
			return val;
		}

		public static long Constraint(this long val, long min, long max)
		{
			if (val < min)
				return min;
			if (val > max)
				return max;
			return val;
		}

		public static float Constraint(this float val, float min, float max)
		{
			if (val < min)
				return min;
			if (val > max)
				return max;
			return val;
		}

		public static DateTime Constraint(this DateTime val, DateTime min, DateTime max)
		{
			if (val < min)
				return min;
			if (val > max)
				return max;
			return val;
		}












		#region infLabData conversions

		/// <summary>
		/// Converte in intero.
		/// </summary>
		/// <param name="id">la fonte</param>
		/// <param name="def">il valore da assegnare se la fonte e' nulla o il dbnull</param>
		/// <returns></returns>
		public static int? ToInt32Nullable(this object id, int? def)
		{
			try
			{
				if (id == null || id == DBNull.Value)
					return def;

				return Convert.ToInt32(id);
			}
			catch
			{
				return def;
			}
		}

		/// <summary>
		/// Converte in intero.
		/// </summary>
		/// <param name="id">la fonte</param>
		/// <param name="def">il valore da assegnare se la fonte e' nulla o il dbnull</param>
		/// <returns></returns>
		public static int? ToInt16Nullable(object id, short? def)
		{
			try
			{
				if (id == null || id == DBNull.Value)
					return def;

				return Convert.ToInt16(id);
			}
			catch
			{
				return def;
			}
		}

		/// <summary>
		/// Ottiene l' object nel reader secondo la colonna specificata come intero (nullable).
		/// </summary>
		/// <param name="reader"></param>
		/// <param name="columnName">il nome della colonna</param>
		/// <param name="def">il valore di default se mancante</param>
		/// <returns></returns>
		public static int? ToInt32Nullable(IDataReader reader, string columnName, int? def)
		{
			if (reader == null)
				return def;


			int index = reader.GetOrdinal(columnName);
			if (index < 0)
			{
				_log.Warn("No column index found by name " + columnName);
				return def;
			}

			if (reader.IsDBNull(index))
				return def;

			object id = reader[index];

			return ToInt32Nullable(id, def);

		}

		/// <summary>
		/// Ottiene l' object nel reader secondo la colonna specificata come intero (not nullable).
		/// </summary>
		/// <param name="reader"></param>
		/// <param name="columnName">il nome della colonna</param>
		/// <param name="def">il valore di default se mancante</param>
		/// <returns></returns>
		public static int ToInt32NotNullable(IDataReader reader, string columnName, int def)
		{
			if (reader == null)
				return def;


			int index = reader.GetOrdinal(columnName);
			if (index < 0)
			{
				_log.Warn("No column index found by name " + columnName);
				return def;
			}

			if (reader.IsDBNull(index))
				return def;

			object id = reader[index];

			return ToInt32NotNullable(id, def);

		}

		public static int ToInt32NotNullable(this object id, int def)
		{
			try
			{
				if (id == null || id == DBNull.Value)
					return def;

				return Convert.ToInt32(id);
			}
			catch
			{
				return def;
			}
		}

		/// <summary>
		/// Converte in long.
		/// </summary>
		/// <param name="id">la fonte</param>
		/// <param name="def">il valore da assegnare se la fonte e' nulla o il dbnull</param>
		/// <returns></returns>
		public static long? ToInt64Nullable(object id, long? def)
		{
			try
			{
				if (id == null || id == DBNull.Value)
					return def;

				return Convert.ToInt64(id);
			}
			catch
			{
				return def;
			}
		}

		/// <summary>
		/// Ottiene l' object nel reader secondo la colonna specificata come long (nullable).
		/// </summary>
		/// <param name="reader"></param>
		/// <param name="columnName">il nome della colonna</param>
		/// <param name="def">il valore di default se mancante</param>
		/// <returns></returns>
		public static long? ToInt64Nullable(IDataReader reader, string columnName, long? def)
		{
			if (reader == null)
				return def;


			int index = reader.GetOrdinal(columnName);
			if (index < 0)
			{
				_log.Warn("No column index found by name " + columnName);
				return def;
			}

			if (reader.IsDBNull(index))
				return def;

			object id = reader[index];

			return ToInt64Nullable(id, def);

		}

		/// <summary>
		/// Ottiene l' object nel reader secondo la colonna specificata come long (not nullable).
		/// </summary>
		/// <param name="reader"></param>
		/// <param name="columnName">il nome della colonna</param>
		/// <param name="def">il valore di default se mancante</param>
		/// <returns></returns>
		public static long ToInt64NotNullable(IDataReader reader, string columnName, long def)
		{
			if (reader == null)
				return def;


			int index = reader.GetOrdinal(columnName);
			if (index < 0)
			{
				_log.Warn("No column index found by name " + columnName);
				return def;
			}

			if (reader.IsDBNull(index))
				return def;

			object id = reader[index];

			return ToInt64NotNullable(id, def);

		}

		public static long ToInt64NotNullable(object id, long def)
		{
			try
			{
				if (id == null || id == DBNull.Value)
					return def;

				return Convert.ToInt64(id);
			}
			catch
			{
				return def;
			}
		}

		public static bool? ToBoolNullable(this object sourceVal, bool? def)
		{
			if (sourceVal == null || sourceVal == DBNull.Value)
				return def;
			else
			{
				if (sourceVal.ToString() == "1" || sourceVal.ToString().Equals("true", StringComparison.InvariantCultureIgnoreCase))
					return true;
				else
					return false;
			}
		}

		public static bool ToBoolNotNullable(object sourceVal, bool def)
		{
			if (sourceVal == null || sourceVal == DBNull.Value)
			{
				return def;
			}

			if (sourceVal.ToString() == "1" || sourceVal.ToString().Equals("true", StringComparison.InvariantCultureIgnoreCase))
				return true;
			else
				return false;
		}

		/// <summary>
		/// Ottiene l' object nel reader secondo la colonna specificata come bool (not nullable).
		/// </summary>
		/// <param name="reader"></param>
		/// <param name="columnName">il nome della colonna</param>
		/// <param name="def">il valore di default se mancante</param>
		/// <returns></returns>
		public static bool ToBoolNotNullable(IDataReader reader, string columnName, bool def)
		{
			if (reader == null)
				return def;


			int index = reader.GetOrdinal(columnName);
			if (index < 0)
			{
				_log.Warn("No column index found by name " + columnName);
				return def;
			}

			if (reader.IsDBNull(index))
				return def;

			object id = reader[index];

			return ToBoolNotNullable(id, def);

		}

        public static double ToDoubleNotNullable(object text, double def)
        {
            try
            {
                if (text == null || text == DBNull.Value)
                    return def;
                
                if (text.ToString().Contains("."))
                    return Convert.ToDouble(text, new CultureInfo("en-US"));
                return Convert.ToDouble(text);
            }
            catch
            {
                return def;
            }
        }

		/// <summary>
		/// Ottiene l' object nel reader secondo la colonna specificata come double (not nullable).
		/// </summary>
		/// <param name="reader"></param>
		/// <param name="columnName">il nome della colonna</param>
		/// <param name="def">il valore di default se mancante</param>
		/// <returns></returns>
		public static double ToDoubleNotNullable(IDataReader reader, string columnName, double def)
		{
			if (reader == null)
				return def;


			int index = reader.GetOrdinal(columnName);
			if (index < 0)
			{
				_log.Warn("No column index found by name " + columnName);
				return def;
			}

			if (reader.IsDBNull(index))
				return def;

			object id = reader[index];

			return ToDoubleNotNullable(id, def);

		}

        public static double? ToDoubleNullable(object text, double? def)
		{
			try
			{
				if (text == null || text == DBNull.Value)
					return def;

                if (text.ToString().Contains("."))
                    return Convert.ToDouble(text, new CultureInfo("en-US"));
                else
                    return Convert.ToDouble(text);
			}
			catch
			{
				return def;
			}
		}


		public static long ToLongNotNullable(object text, long def)
		{
			try
			{
				if (text == null || text == DBNull.Value)
					return def;

				return Convert.ToInt64(text);
			}
			catch
			{
				return def;
			}
		}

		/// <summary>
		/// Ottiene l' object nel reader secondo la colonna specificata come long (not nullable).
		/// </summary>
		/// <param name="reader"></param>
		/// <param name="columnName">il nome della colonna</param>
		/// <param name="def">il valore di default se mancante</param>
		/// <returns></returns>
		public static long ToLongNotNullable(IDataReader reader, string columnName, long def)
		{
			if (reader == null)
				return def;


			int index = reader.GetOrdinal(columnName);
			if (index < 0)
			{
				_log.Warn("No column index found by name " + columnName);
				return def;
			}

			if (reader.IsDBNull(index))
				return def;

			object id = reader[index];

			return ToLongNotNullable(id, def);

		}

		public static long? ToLongNullable(object text, long? def)
		{
			try
			{
				if (text == null || text == DBNull.Value)
					return def;

				return Convert.ToInt64(text);
			}
			catch
			{
				return def;
			}
		}




		public static decimal ToDecimalNotNullable(object text, decimal def)
		{
			try
			{
				if (text == null || text == DBNull.Value)
					return def;

				return Convert.ToDecimal(text);
			}
			catch
			{
				return def;
			}
		}

		#endregion infLabData conversions

		#region infGenUtils

		public static double FromBytesToMegaBytes(this long bytes)
		{
			return bytes / (1024.0 * 1024);
		}

		public static long FromBytesToMegaBytesLong(this long bytes)
		{
			return bytes / (1024 * 1024);
		}

		public static string FromBytesToMegaBytesStr(this long bytes)
		{
			return FromBytesToMegaBytes(bytes).ToString("F2");
		}

		#endregion infGenUtils

        #region NEW

        public static int Min(params int[] values)
        {
            int min = Int32.MaxValue;
            foreach (int val in values)
                if (val <= min)
                    min = val;

            return min;
        }

        public static string ToMoney_Currency_00(this double val)
        {
            return String.Format(CultureInfo.CurrentUICulture, "{0:C}", val);
        }

        public static string ToMoney_00(this Double val)
        {
            return ToMoney_00((Decimal)val);
        }

        public static string ToMoney_00(this Decimal val)
        {
            return ToMoney_00(val, Due_LocalizationInfo.DEFAULT_CULTURE);
        }

        public static string ToMoney_00(this Decimal val, CultureInfo ci)
        {
            String result = val.ToString("#.00", ci);
            if (result.StartsWith(NumberFormatInfo.GetInstance(ci).NumberDecimalSeparator))
                result = "0" + result;

            return result;
        }

        public static Boolean IsMoneyBiggerOrEqual(Decimal valueThatShouldBeBigger, Decimal valueThatShouldBeSmaller)
        {
            return valueThatShouldBeBigger + new Decimal(999, 0, 0, false, 5) >= valueThatShouldBeSmaller;
        }

        public static bool IsSimilar(double value, int comparisionValue, double epsilon)
        {
            double higherBound = comparisionValue + epsilon;
            double lowerBound = comparisionValue - epsilon;
            return value >= lowerBound && value <= higherBound;
        }

        public static bool IsSimilar(double value, double comparisionValue, double epsilon)
        {
            double higherBound = comparisionValue + epsilon;
            double lowerBound = comparisionValue - epsilon;
            return value >= lowerBound && value <= higherBound;
        }
        
        public static bool IsSimilar(decimal value, decimal comparisionValue, decimal epsilon)
        {
            decimal higherBound = comparisionValue + epsilon;
            decimal lowerBound = comparisionValue - epsilon;
            return value >= lowerBound && value <= higherBound;
        }

        public static bool IsSimilar(float value, float comparisionValue, float epsilon)
        {
            float higherBound = comparisionValue + epsilon;
            float lowerBound = comparisionValue - epsilon;
            return value >= lowerBound && value <= higherBound;
        }

        #endregion
    }
}
