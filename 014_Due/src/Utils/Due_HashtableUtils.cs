/*
 * Extension helpers that read and write Hashtables while tolerating nulls, copy an object's public
 * properties and fields into a Hashtable, and render a table as text. SafeGet returns the default
 * for a missing table or entry, and otherwise converts the value with
 * Due_ReflectionUtils.ExecuteConvert. SafeSet creates a table when given null, so callers must
 * keep its return value. SafeSetAndClone writes into a shallow copy and leaves the original
 * unchanged.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Text;

using Due;
using Due.Utils;

using log4net;

namespace Due.Utils
{
  public static class Due_HashtableUtils
  {
    public static T SafeGet<T>(this Hashtable ht, string key, T defValue)
    {
      if (ht == null) return defValue;
      object o = ht[key];
      if (o == null) return defValue;
      return Due_ReflectionUtils.ExecuteConvert<T>(o, defValue);
    }

    public static T SafeGet<T>(this Hashtable ht, string key)
    {
      return SafeGet<T>(ht, key, default(T));
    }

    public static Hashtable SafeSet<T>(this Hashtable ht, string key, T val)
    {
      var result = ((ht == null) ? (new Hashtable()) : ht);
      result[key] = val;
      return result;
    }

    public static Hashtable SafeSetAndClone<T>(Hashtable ht, string key, T val)
    {
      if (ht == null) return SafeSet<T>(null, key, val);

      var clone = (Hashtable)ht.Clone();
      return SafeSet<T>(clone, key, val);
    }

    public static Hashtable GetPublicPropertiesAndFields(this object o)
    {
      var result = new Hashtable();
      if (o == null) return result;

      var properties = o.GetType().GetProperties();
      foreach (PropertyInfo pi in properties)
      {
        // Indexed properties are skipped because they cannot be read without index arguments.
        if (pi.GetIndexParameters().Length > 0) continue;
        result[pi.Name] = pi.GetValue(o, null);
      }

      var fields = o.GetType().GetFields();
      foreach (FieldInfo fi in fields)
      {
        result[fi.Name] = fi.GetValue(o);
      }

      return result;
    }

    public static String ToString(Hashtable ht)
    {
      if (ht == null) return null;

      var sb = new StringBuilder();
      // Enumerating a Hashtable yields DictionaryEntry items, so the second branch formats each
      // entry, for example key "a" with value 1 gives "{{a}={1}}". The entries come out in hash
      // order.
      foreach (var i in ht)
      {
        if (i == null) continue;
        if (typeof(KeyValuePair<string, object>) == i.GetType())
        {
          KeyValuePair<string, object> kvp = (KeyValuePair<string, object>)i;
          sb.Append("{{");
          sb.Append(kvp.Key);
          sb.Append("}");
          sb.Append("={");
          sb.Append(kvp.Value);
          sb.Append("}}");
        }

        if (typeof(System.Collections.DictionaryEntry) == i.GetType())
        {
          DictionaryEntry de = (DictionaryEntry)i;
          sb.Append("{{");
          sb.Append(de.Key);
          sb.Append("}");
          sb.Append("={");
          sb.Append(de.Value);
          sb.Append("}}");
        }
      }

      return sb.ToString();
    }
  }
}
