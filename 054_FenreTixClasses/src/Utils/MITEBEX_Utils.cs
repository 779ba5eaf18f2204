using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using System.Xml;

namespace FenreTix.Classes.Utils
{
  /// <summary>
  /// Common helpers for safe casts, CSV lists, strings and dates, used as static
  /// methods and as extension methods.
  /// </summary>
  public static class MITEBEX_Utils
  {
    /// <summary>
    /// Styles used to render a parameter/value pair.
    /// </summary>
    public enum MITEBEX_ParameterValuePairStyle
    {
      CommaNewLine
    }

    /// <summary>Key of the culture name in query strings and sessions.</summary>
    public const string CULTURE_NAME_KEY = "CultureName";

    /// <summary>Name under which the value of the default culture is kept.</summary>
    public const string DEFAULT_CULTURE_NAME = "default";

    private static string _defaultCurrencySymbol = "€";
    private static string _defaultCurrencyISOSymbol = "EUR";

    public static string DefaultCurrencySymbol
    {
      get { return _defaultCurrencySymbol; }
      set { _defaultCurrencySymbol = value; }
    }

    public static string DefaultCurrencyISOSymbol
    {
      get { return _defaultCurrencyISOSymbol; }
      set { _defaultCurrencyISOSymbol = value; }
    }

    #region Strings

    /// <summary>
    /// True when the string holds at least one character that is not white space.
    /// </summary>
    public static bool HasReadableContent(this string s)
    {
      return !String.IsNullOrEmpty(s) && s.Trim().Length > 0;
    }

    private static bool IsNullValue(object o)
    {
      return o == null || o is DBNull;
    }

    public static string SafeCastToString(this object o)
    {
      return SafeCastToString(o, String.Empty);
    }

    /// <summary>
    /// The string form of the value (the text of an XML node or attribute), or defVal when the value is null (or DBNull).
    /// </summary>
    public static string SafeCastToString(this object o, string defVal)
    {
      if (IsNullValue(o)) return defVal;
      if (o is XmlNode) return ((XmlNode)o).InnerText;
      return o.ToString();
    }

    /// <summary>
    /// The string form of the value, or defVal when the value is null, DBNull or empty.
    /// </summary>
    public static string SafeCastToStringIfEmptyOrNull(object o, string defVal)
    {
      string s = SafeCastToString(o, null);
      return String.IsNullOrEmpty(s) ? defVal : s;
    }

    /// <summary>
    /// The string escaped so that it can be placed in a JavaScript string literal.
    /// </summary>
    public static string SafeCastToJSString(object o)
    {
      string s = SafeCastToString(o);
      StringBuilder sb = new StringBuilder(s.Length);
      foreach (char c in s)
      {
        switch (c)
        {
          case '\\': sb.Append("\\\\"); break;
          case '\'': sb.Append("\\'"); break;
          case '"': sb.Append("\\\""); break;
          case '\r': sb.Append("\\r"); break;
          case '\n': sb.Append("\\n"); break;
          case '\t': sb.Append("\\t"); break;
          default: sb.Append(c); break;
        }
      }
      return sb.ToString();
    }

    /// <summary>
    /// The first of the given strings that is neither null nor empty (String.Empty when none).
    /// </summary>
    public static string GetFirstNotEmptyAndNotNullString(params string[] values)
    {
      if (values != null)
        foreach (string s in values)
          if (!String.IsNullOrEmpty(s)) return s;
      return String.Empty;
    }

    /// <summary>
    /// The first of the given references that is not null.
    /// </summary>
    public static object GetFirstNotNullReference(params object[] values)
    {
      if (values != null)
        foreach (object o in values)
          if (o != null) return o;
      return null;
    }

    /// <summary>
    /// prefix + s when s has readable content, else an empty string.
    /// </summary>
    public static string GetConditionalConcatenation(string prefix, string s)
    {
      return HasReadableContent(s) ? prefix + s : String.Empty;
    }

    /// <summary>
    /// How many times txt is found in text (not overlapping).
    /// </summary>
    public static int NumberOfOccurrences(string text, string txt, bool caseSensitive)
    {
      if (String.IsNullOrEmpty(text) || String.IsNullOrEmpty(txt)) return 0;
      StringComparison cmp = caseSensitive ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
      int count = 0;
      int idx = text.IndexOf(txt, 0, cmp);
      while (idx >= 0)
      {
        count++;
        idx = text.IndexOf(txt, idx + txt.Length, cmp);
      }
      return count;
    }

    /// <summary>
    /// Splits s at the first occurrence of separator. When the separator is not found
    /// left is s and right is null.
    /// </summary>
    public static bool SplitOnce(string s, string separator, ref string left, ref string right)
    {
      if (s == null) { left = null; right = null; return false; }
      int idx = String.IsNullOrEmpty(separator) ? -1 : s.IndexOf(separator, StringComparison.Ordinal);
      if (idx < 0) { left = s; right = null; return false; }
      left = s.Substring(0, idx);
      right = s.Substring(idx + separator.Length);
      return true;
    }

    /// <summary>
    /// Trims every item of the array in place.
    /// </summary>
    public static void SafeTrim(string[] values)
    {
      if (values == null) return;
      for (int i = 0; i < values.Length; i++)
        if (values[i] != null) values[i] = values[i].Trim();
    }

    /// <summary>
    /// Splits s and returns the trimmed items that are not empty.
    /// </summary>
    public static string[] SplitForTrimmedContents(string s, char[] separators)
    {
      List<string> res = new List<string>();
      if (s != null)
        foreach (string part in s.Split(separators))
        {
          string t = part.Trim();
          if (t.Length > 0) res.Add(t);
        }
      return res.ToArray();
    }

    /// <summary>
    /// All the given sequences in one array.
    /// </summary>
    public static string[] Concat(params IEnumerable<string>[] lists)
    {
      List<string> res = new List<string>();
      if (lists != null)
        foreach (IEnumerable<string> l in lists)
          if (l != null) res.AddRange(l);
      return res.ToArray();
    }

    /// <summary>
    /// Renders a parameter/value pair in the given style.
    /// </summary>
    public static string GetSimpleParameterValue(string name, object value, int indentLevel, bool skipIfEmpty, bool trimValue, MITEBEX_ParameterValuePairStyle style)
    {
      string v = SafeCastToString(value);
      if (trimValue) v = v.Trim();
      if (skipIfEmpty && v.Length == 0) return String.Empty;
      string indent = new string('\t', indentLevel < 0 ? 0 : indentLevel);
      switch (style)
      {
        case MITEBEX_ParameterValuePairStyle.CommaNewLine:
        default:
          return indent + name + ": " + v + "," + System.Environment.NewLine;
      }
    }

    #endregion

    #region CSV

    public static string GetCSV(this IEnumerable values)
    {
      return GetCSV(values, ",");
    }

    /// <summary>
    /// The items of the list joined by the separator.
    /// </summary>
    public static string GetCSV(this IEnumerable values, string separator)
    {
      if (values == null) return String.Empty;
      StringBuilder sb = new StringBuilder();
      bool first = true;
      foreach (object o in values)
      {
        if (!first) sb.Append(separator);
        sb.Append(SafeCastToString(o));
        first = false;
      }
      return sb.ToString();
    }

    public static List<string> FromCSVToStringList(string csv)
    {
      return FromCSVToStringList(csv, new string[] { "," }, StringSplitOptions.RemoveEmptyEntries, String.Empty);
    }

    /// <summary>
    /// The trimmed items of the CSV string; items equal to excludedValue are left out.
    /// </summary>
    public static List<string> FromCSVToStringList(string csv, string[] separators, StringSplitOptions options, string excludedValue)
    {
      List<string> res = new List<string>();
      if (csv == null) return res;
      foreach (string part in csv.Split(separators, options))
      {
        string t = part.Trim();
        if (excludedValue != null && t == excludedValue) continue;
        res.Add(t);
      }
      return res;
    }

    /// <summary>
    /// The integer items of the CSV string (items that are not integers are left out).
    /// </summary>
    public static List<int> FromCSVToIntList(string csv, string[] separators, StringSplitOptions options)
    {
      List<int> res = new List<int>();
      if (csv == null) return res;
      foreach (string part in csv.Split(separators, options))
      {
        int i;
        if (Int32.TryParse(part.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out i)) res.Add(i);
      }
      return res;
    }

    #endregion

    #region Safe casts

    public static int SafeCastToInt32(this object o)
    {
      return SafeCastToInt32(o, 0);
    }

    /// <summary>
    /// The value as an integer, or defVal when it can't be converted.
    /// </summary>
    public static int SafeCastToInt32(this object o, int defVal)
    {
      if (IsNullValue(o)) return defVal;
      if (o is int) return (int)o;
      try
      {
        if (o is string)
        {
          int i;
          return Int32.TryParse(((string)o).Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out i) ? i : defVal;
        }
        return Convert.ToInt32(o, CultureInfo.InvariantCulture);
      }
      catch (Exception)
      {
        return defVal;
      }
    }

    /// <summary>
    /// The value as an integer kept between min and max (min when it can't be converted).
    /// </summary>
    public static int SafeCastToInt32(this object o, int min, int max)
    {
      return SafeCastToInt32(o, min, min, max);
    }

    /// <summary>
    /// The value as an integer kept between min and max (defVal when it can't be converted).
    /// </summary>
    public static int SafeCastToInt32(this object o, int defVal, int min, int max)
    {
      int v = SafeCastToInt32(o, defVal);
      if (v < min) return min;
      if (v > max) return max;
      return v;
    }

    /// <summary>
    /// The value as a long, or defVal when it can't be converted.
    /// </summary>
    public static long SafeCastToLong(this object o, long defVal)
    {
      if (IsNullValue(o)) return defVal;
      if (o is long) return (long)o;
      try
      {
        if (o is string)
        {
          long l;
          return Int64.TryParse(((string)o).Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out l) ? l : defVal;
        }
        return Convert.ToInt64(o, CultureInfo.InvariantCulture);
      }
      catch (Exception)
      {
        return defVal;
      }
    }

    /// <summary>
    /// True when the string is an integer greater than zero.
    /// </summary>
    public static bool IsPositiveLong(string s)
    {
      long l;
      return s != null && Int64.TryParse(s.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out l) && l > 0;
    }

    /// <summary>
    /// The value as a bool ("true"/"false", or a number: not zero is true), or defVal when it can't be converted.
    /// </summary>
    public static bool SafeCastToBool(this object o, bool defVal)
    {
      if (IsNullValue(o)) return defVal;
      if (o is bool) return (bool)o;
      string s = o as string;
      if (s != null)
      {
        s = s.Trim();
        bool b;
        if (Boolean.TryParse(s, out b)) return b;
        long l;
        if (Int64.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, out l)) return l != 0;
        return defVal;
      }
      try
      {
        return Convert.ToBoolean(o, CultureInfo.InvariantCulture);
      }
      catch (Exception)
      {
        return defVal;
      }
    }

    /// <summary>
    /// The value as a double, 0 when it can't be converted.
    /// </summary>
    public static double SafeCastToDouble(this object o)
    {
      if (IsNullValue(o)) return 0;
      if (o is double) return (double)o;
      try
      {
        if (o is string)
        {
          double d;
          return Double.TryParse(((string)o).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out d) ? d : 0;
        }
        return Convert.ToDouble(o, CultureInfo.InvariantCulture);
      }
      catch (Exception)
      {
        return 0;
      }
    }

    /// <summary>
    /// The item at index of the list as a double, 0 when the index is out of the list.
    /// </summary>
    public static double SafeCastToDouble(IList values, int index)
    {
      if (values == null || index < 0 || index >= values.Count) return 0;
      return SafeCastToDouble(values[index]);
    }

    /// <summary>
    /// How many of the values are true.
    /// </summary>
    public static int CountTrueValues(params bool[] values)
    {
      int count = 0;
      if (values != null)
        foreach (bool b in values)
          if (b) count++;
      return count;
    }

    #endregion

    #region Dates

    private static readonly object _uniqueDateLock = new object();
    private static DateTime _lastUniqueDateTime = DateTime.MinValue;

    /// <summary>
    /// The current time, always later than the one returned by the previous call.
    /// </summary>
    public static DateTime GetNewUniqueDateTime()
    {
      lock (_uniqueDateLock)
      {
        DateTime now = DateTime.Now;
        if (now <= _lastUniqueDateTime) now = _lastUniqueDateTime.AddTicks(1);
        _lastUniqueDateTime = now;
        return now;
      }
    }

    public static string GetNewUniqueDateTimeTicksString()
    {
      return GetNewUniqueDateTime().Ticks.ToString(CultureInfo.InvariantCulture);
    }

    /// <summary>
    /// The date in RFC 822 form (e.g. "Tue, 10 Jun 2003 09:41:01 GMT").
    /// </summary>
    public static string GetRFC822Date(DateTime date)
    {
      DateTime utc = date.Kind == DateTimeKind.Utc ? date : date.ToUniversalTime();
      return utc.ToString("ddd, dd MMM yyyy HH:mm:ss", CultureInfo.InvariantCulture) + " GMT";
    }

    #endregion

    #region Files

    /// <summary>
    /// Creates the folder that will hold the given file, when it doesn't exist.
    /// </summary>
    public static void EnsureFolderForFile(string filePath)
    {
      if (String.IsNullOrEmpty(filePath)) return;
      string folder = Path.GetDirectoryName(Path.GetFullPath(filePath));
      if (!String.IsNullOrEmpty(folder) && !Directory.Exists(folder))
        Directory.CreateDirectory(folder);
    }

    #endregion
  }
}
