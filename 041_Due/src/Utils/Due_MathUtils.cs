/*
 * Provides discount arithmetic, tolerant conversion of objects and data reader columns to numbers
 * and booleans, clamping, tolerance comparisons, byte-to-megabyte conversion and money formatting.
 * The object conversion overloads return the caller's default for null or DBNull, and those
 * wrapped in try/catch also return it for any value that fails to convert. The reader overloads
 * find the column by name, return the default for a null reader or a DBNull cell, and otherwise
 * delegate to the matching object overload. Discounts are chained as successive percentages, each
 * applied to what is left after the previous one.
 */
using System;
using System.Data;
using System.Globalization;

namespace Due.Utils
{
	/// <summary>
	/// Math utils
	/// </summary>
	public static class Due_MathUtils
	{
		#region Variables

		private static log4net.ILog _log =
			log4net.LogManager.GetLogger(typeof(Due_MathUtils));

		#endregion

		#region Methods

		/// <summary>
		/// Ritorna l'imponibile <paramref name="nullableImponibile"/> scontato
		/// dagli sconti <paramref name="nullableSconto1"/>, 
		/// <paramref name="nullableSconto2"/>, 
		/// <paramref name="nullableSconto3"/> e <paramref name="nullableSconto4"/>.
		/// </summary>
		public static double GetImponibileScontato(double? nullableImponibile,
			double? nullableSconto1,
			double? nullableSconto2,
			double? nullableSconto3,
			double? nullableSconto4)
		{
			// A null taxable amount counts as 0, so the result is 0 whatever the discounts.
			double imponibile = ToDoubleNotNullable(nullableImponibile, 0);

			double scontoTot = GetFattoreDiScontoTotaleNormalizzato(
				nullableSconto1,
				nullableSconto2,
				nullableSconto3,
				nullableSconto4);

			// For example, 100 with discounts of 10 and 20 gives a factor of 0.9 * 0.8 = 0.72, so
			// the result is 72, not 70.
			double imponibileScontato = imponibile * scontoTot;

			return imponibileScontato;
		}

		/// <summary>
		/// Calcola ed estrae la percentuale dello sconto totale (normalizzata, cioè valida 
		/// per il calcolo senza la divisione per cento) 
		/// desunta dalla successione di sconti <paramref name="nullableSconto1"/>, 
		/// <paramref name="nullableSconto2"/>, <paramref name="nullableSconto3"/>, 
		/// <paramref name="nullableSconto4"/>
		/// </summary>
		public static double GetFattoreDiScontoTotaleNormalizzato(
			double? nullableSconto1,
			double? nullableSconto2,
			double? nullableSconto3,
			double? nullableSconto4)
		{
			double sconto1 = ToDoubleNotNullable(nullableSconto1, 0);
			double sconto2 = ToDoubleNotNullable(nullableSconto2, 0);
			double sconto3 = ToDoubleNotNullable(nullableSconto3, 0);
			double sconto4 = ToDoubleNotNullable(nullableSconto4, 0);

			// Null discounts count as 0 and contribute a factor of 1. A discount of 100 gives a
			// factor of 0, and a discount above 100 makes the factor negative.
			double ret =
				(1 - sconto1 / 100) *
				(1 - sconto2 / 100) *
				(1 - sconto3 / 100) *
				(1 - sconto4 / 100);

			return ret;
		}

		/// <summary>
		/// Ritorna true se l'oggetto è un numero
		/// </summary>
		public static bool IsNumeric(object value)
		{
			if (value == null)
			{
				return false;
			}

			try
			{
				// Parsing uses NumberStyles.Any in the current culture, so signs, group
				// separators, currency symbols and exponents are accepted. Any exception means the
				// value is not numeric.
				double.Parse(value.ToString(), NumberStyles.Any);

				return true;
			}
			catch
			{
				return false;
			}
		}

		/// <summary>
		/// Ritorna true se la stringa passata rappresenta un intero
		/// </summary>
		public static bool IsInteger(object value)
		{
			if (value == null)
			{
				return false;
			}

			try
			{
				// The default integer style rejects decimals and group separators, and overflow
				// also lands in the catch. For example, "3.0" gives false, and "3000000000" gives
				// false here but true in IsLong.
				int.Parse(value.ToString());

				return true;
			}
			catch
			{
				return false;
			}
		}

		/// <summary>
		/// Ritorna true se la stringa passata rappresenta un intero
		/// </summary>
		public static bool IsLong(object value)
		{
			if (value == null)
			{
				return false;
			}

			try
			{
				long.Parse(value.ToString());

				return true;
			}
			catch
			{
				return false;
			}
		}

		/// <summary>
		/// Ritorna un double casuale in [0,1(
		/// </summary>
		public static double GetRnd()
		{
			// The loop busy-waits until the clock tick moves past the start, so two calls in quick
			// succession get different seeds. The cast to int keeps only the low 32 bits of the
			// ticks.
			long seed;
			DateTime now = DateTime.Now;
			seed = now.Ticks;

			for (long old = seed;
				old == DateTime.Now.Ticks;
				seed = DateTime.Now.Ticks);

			seed = DateTime.Now.Ticks;

			Random rnd = new Random((int)seed);

			return rnd.NextDouble();
		}

		/// <summary>
		/// Clamps val to [min, max], with min checked first, so 15 in [0, 10] gives 10. If min
		/// exceeds max, any value below min returns min.
		/// </summary>
		public static int Constraint(int val, int min, int max)
		{
			if (val < min)
			{
				return min;
			}

			if (val > max)
			{
				return max;
			}

			return val;
		}

		/// <summary>
		/// A NaN value fails both comparisons and is returned unchanged.
		/// </summary>
		public static double Constraint(double val, double min, double max)
		{
			if (val < min)
			{
				return min;
			}

			if (val > max)
			{
				return max;
			}

			return val;
		}

		public static long Constraint(long val, long min, long max)
		{
			if (val < min)
			{
				return min;
			}

			if (val > max)
			{
				return max;
			}

			return val;
		}

		public static float Constraint(float val, float min, float max)
		{
			if (val < min)
			{
				return min;
			}

			if (val > max)
			{
				return max;
			}

			return val;
		}

		public static DateTime Constraint(DateTime val, DateTime min, DateTime max)
		{
			if (val < min)
			{
				return min;
			}

			if (val > max)
			{
				return max;
			}

			return val;
		}

		/// <summary>
		/// Convert.ToInt32 rounds fractional numbers to the nearest even integer, so 2.5 gives 2,
		/// and it parses strings in the current culture. Overflow or unparsable text returns def.
		/// </summary>
		public static int? ToInt32Nullable(object id, int? def)
		{
			try
			{
				if (id == null || id == DBNull.Value)
				{
					return def;
				}

				return Convert.ToInt32(id);
			}
			catch
			{
				return def;
			}
		}

		/// <summary>
		/// Conversion goes through Int16, so values outside -32768..32767 return def even though
		/// the result type is int?.
		/// </summary>
		public static int? ToInt16Nullable(object id, short? def)
		{
			try
			{
				if (id == null || id == DBNull.Value)
				{
					return def;
				}

				return Convert.ToInt16(id);
			}
			catch
			{
				return def;
			}
		}

		public static int? ToInt32Nullable(IDataReader reader, string columnName, int? def)
		{
			if (reader == null)
			{
				return def;
			}

			int idx = reader.GetOrdinal(columnName);
			if (idx < 0)
			{
				_log.Warn("No column index found by name " + columnName);
				return def;
			}

			// A DBNull cell returns def without any conversion attempt.
			if (reader.IsDBNull(idx))
			{
				return def;
			}

			object id = reader[idx];

			return ToInt32Nullable(id, def);
		}

		public static int ToInt32NotNullable(IDataReader reader, string columnName, int def)
		{
			if (reader == null)
			{
				return def;
			}

			int idx = reader.GetOrdinal(columnName);
			if (idx < 0)
			{
				_log.Warn("No column index found by name " + columnName);
				return def;
			}

			if (reader.IsDBNull(idx))
			{
				return def;
			}

			object id = reader[idx];

			return ToInt32NotNullable(id, def);
		}

		public static int ToInt32NotNullable(object id, int def)
		{
			try
			{
				if (id == null || id == DBNull.Value)
				{
					return def;
				}

				return Convert.ToInt32(id);
			}
			catch
			{
				return def;
			}
		}

		public static long? ToInt64Nullable(object id, long? def)
		{
			try
			{
				if (id == null || id == DBNull.Value)
				{
					return def;
				}

				return Convert.ToInt64(id);
			}
			catch
			{
				return def;
			}
		}

		public static long? ToInt64Nullable(IDataReader reader, string columnName, long? def)
		{
			if (reader == null)
			{
				return def;
			}

			int idx = reader.GetOrdinal(columnName);
			if (idx < 0)
			{
				_log.Warn("No column index found by name " + columnName);
				return def;
			}

			if (reader.IsDBNull(idx))
			{
				return def;
			}

			object id = reader[idx];

			return ToInt64Nullable(id, def);
		}

		public static long ToInt64NotNullable(IDataReader reader, string columnName, long def)
		{
			if (reader == null)
			{
				return def;
			}

			int idx = reader.GetOrdinal(columnName);
			if (idx < 0)
			{
				_log.Warn("No column index found by name " + columnName);
				return def;
			}

			if (reader.IsDBNull(idx))
			{
				return def;
			}

			object id = reader[idx];

			return ToInt64NotNullable(id, def);
		}

		public static long ToInt64NotNullable(object id, long def)
		{
			try
			{
				if (id == null || id == DBNull.Value)
				{
					return def;
				}

				return Convert.ToInt64(id);
			}
			catch
			{
				return def;
			}
		}

		/// <summary>
		/// Null and DBNull map to def here. Any other value is true only when its text
		/// is "1" or "true" in any casing, and false otherwise.
		/// </summary>
		public static bool? ToBoolNullable(object sourceVal, bool? def)
		{
			if (sourceVal == null || sourceVal == DBNull.Value)
			{
				return def;
			}

			if (sourceVal.ToString() == "1" ||
				sourceVal.ToString().Equals("true", StringComparison.InvariantCultureIgnoreCase))
			{
				return true;
			}
			return false;
		}

		public static bool ToBoolNotNullable(object sourceVal, bool def)
		{
			if (sourceVal == null || sourceVal == DBNull.Value)
			{
				return def;
			}

			// Only "1" and case-insensitive "true" count as true, so "yes", "-1" or "2" give
			// false.
			if (sourceVal.ToString() == "1" ||
				sourceVal.ToString().Equals("true", StringComparison.InvariantCultureIgnoreCase))
			{
				return true;
			}
			return false;
		}

		public static bool ToBoolNotNullable(IDataReader reader, string columnName, bool def)
		{
			if (reader == null)
			{
				return def;
			}

			int idx = reader.GetOrdinal(columnName);
			if (idx < 0)
			{
				_log.Warn("No column index found by name " + columnName);
				return def;
			}

			if (reader.IsDBNull(idx))
			{
				return def;
			}

			object id = reader[idx];

			return ToBoolNotNullable(id, def);
		}

		public static double ToDoubleNotNullable(object text, double def)
		{
			try
			{
				if (text == null || text == DBNull.Value)
				{
					return def;
				}

				// Text containing '.' is parsed with en-US rules, so "3.5" reads as 3.5 under any
				// current culture. Otherwise the current culture applies, so "3,5" reads as 3.5
				// under a comma-decimal culture. "1.234,5" takes the en-US path, fails and returns
				// def.
				if (text.ToString().Contains("."))
				{
					return Convert.ToDouble(text, new CultureInfo("en-US"));
				}
				else
				{
					return Convert.ToDouble(text);
				}
			}
			catch
			{
				return def;
			}
		}

		public static double ToDoubleNotNullable(IDataReader reader, string columnName, double def)
		{
			if (reader == null)
			{
				return def;
			}

			int idx = reader.GetOrdinal(columnName);
			if (idx < 0)
			{
				_log.Warn("No column index found by name " + columnName);
				return def;
			}

			if (reader.IsDBNull(idx))
			{
				return def;
			}

			object id = reader[idx];

			return ToDoubleNotNullable(id, def);
		}

		public static double? ToDoubleNullable(object text, double? def)
		{
			try
			{
				if (text == null || text == DBNull.Value)
				{
					return def;
				}

				if (text.ToString().Contains("."))
				{
					return Convert.ToDouble(text, new CultureInfo("en-US"));
				}
				else
				{
					return Convert.ToDouble(text);
				}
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
				{
					return def;
				}

				return Convert.ToInt64(text);
			}
			catch
			{
				return def;
			}
		}

		public static long ToLongNotNullable(IDataReader reader, string columnName, long def)
		{
			if (reader == null)
			{
				return def;
			}

			int idx = reader.GetOrdinal(columnName);
			if (idx < 0)
			{
				_log.Warn("No column index found by name " + columnName);
				return def;
			}

			if (reader.IsDBNull(idx))
			{
				return def;
			}

			object id = reader[idx];

			return ToLongNotNullable(id, def);
		}

		public static long? ToLongNullable(object text, long? def)
		{
			try
			{
				if (text == null || text == DBNull.Value)
				{
					return def;
				}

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
				{
					return def;
				}

				// Convert.ToDecimal parses strings in the current culture, and overflow or bad
				// text returns def.
				return Convert.ToDecimal(text);
			}
			catch
			{
				return def;
			}
		}

		#region Memory utils

		public static double FromBytesToMegaBytes(long bytes)
		{
			// The divisor is 1024 * 1024, so 3145728 bytes give 3.0.
			double megaBytes = (double)bytes / 1048576.0;

			return megaBytes;
		}

		public static long FromBytesToMegaBytesLong(long bytes)
		{
			// Integer division truncates, so 1572864 bytes give 1.
			return bytes / 1048576;
		}

		public static string FromBytesToMegaBytesStr(long bytes)
		{
			double megaBytes = FromBytesToMegaBytes(bytes);

			// "F2" always shows two decimals in the current culture, so 1572864 bytes give "1.50"
			// or "1,50".
			return megaBytes.ToString("F2");
		}

		#endregion

		/// <summary>
		/// Minimo
		/// </summary>
		public static int Min(params int[] values)
		{
			// The scan starts from Int32.MaxValue, so an empty argument list returns
			// Int32.MaxValue.
			int min = Int32.MaxValue;

			foreach (int i in values)
			{
				if (i <= min)
				{
					min = i;
				}
			}

			return min;
		}

		public static string ToMoney_Currency_00(double val)
		{
			// The currency symbol and digits come from the current UI culture, not from the
			// current culture.
			return string.Format(CultureInfo.CurrentUICulture, "{0:C}", val);
		}

		public static string ToMoney_00(double val)
		{
			// Casting a NaN, infinite or out-of-range double to decimal throws OverflowException.
			return ToMoney_00((decimal)val);
		}

		public static string ToMoney_00(decimal val)
		{
			return ToMoney_00(val, Due.Globalization.Due_LocalizationInfo.DEFAULT_CULTURE);
		}

		public static string ToMoney_00(decimal val, CultureInfo ci)
		{
			// "#.00" drops the leading zero for values below 1, so 0.5 becomes ",50" in a comma
			// culture, and the prefix turns it into "0,50".
			string str = val.ToString("#.00", ci);

			if (str.StartsWith(","))
			{
				str = "0" + str;
			}

			return str;
		}


		public static bool IsMoneyBiggerOrEqual(decimal valueThatShouldBeBigger, decimal valueThatShouldBeSmaller)
		{
			// A tolerance just under one cent is added. So 9.995 against 10 is true (10.00499 >=
			// 10), while 9.99 against 10 is false (9.99999 < 10).
			return (valueThatShouldBeBigger + 0.00999m >= valueThatShouldBeSmaller);
		}

		public static bool IsSimilar(double value, int comparisionValue, double epsilon)
		{
			// Both bounds are inclusive, so 4.95 against 5 with an epsilon of 0.1 is true.
			double max = (double)comparisionValue + epsilon;
			double min = (double)comparisionValue - epsilon;

			if (value >= min && value <= max)
			{
				return true;
			}

			return false;
		}

		public static bool IsSimilar(double value, double comparisionValue, double epsilon)
		{
			double max = comparisionValue + epsilon;
			double min = comparisionValue - epsilon;

			if (value >= min && value <= max)
			{
				return true;
			}

			return false;
		}

		public static bool IsSimilar(decimal value, decimal comparisionValue, decimal epsilon)
		{
			decimal max = comparisionValue + epsilon;
			decimal min = comparisionValue - epsilon;

			if (value >= min && value <= max)
			{
				return true;
			}

			return false;
		}

		public static bool IsSimilar(float value, float comparisionValue, float epsilon)
		{
			float max = comparisionValue + epsilon;
			float min = comparisionValue - epsilon;

			if (value >= min && value <= max)
			{
				return true;
			}

			return false;
		}

		#endregion
	}
}
