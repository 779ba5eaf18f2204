using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;
using System.Reflection;

namespace Due.Utils
{
    public static class Due_HashtableUtils
    {
        public static T SafeGet<T>(Hashtable ht, String key, T defValue)
        {
            if (ht == null) //Se la hashtable è nulla, il valore di default sarà di default =)
                return defValue;

            object o = ht[key];
            if (o == null) //Se lo scambio è null, restituisco il valore
                return defValue;

            return Due_ReflectionUtils.ExecuteConvert(o, defValue); //Se invece non è null, il valore viene convertito nel tipo indicato senza errori :)
        }

        public static Hashtable SafeSet<T>(Hashtable ht, String key, T val)
        {
            Hashtable ht2 = ht ?? new Hashtable();
            ht2[key] = val;

            return ht2;
        }

        public static Hashtable SafeSetAndClone<T>(Hashtable ht, String key, T val)
        {
            if (ht == null)
                return SafeSet<T>(null, key, val);

            var tmp = (Hashtable)ht.Clone(); //clone shallow
            return SafeSet(tmp, key, val);
        }

        /// <summary>
        /// LENTO, USARLO SOLO IN INDEBUGGING
        /// Genera una hashtable con le coppie nome-valore delle proprietà e dei campi pubblici del parametro.
        /// </summary>
        public static Hashtable GetPublicPropertiesAndFields(Object o)
        {
            var ht = new Hashtable();
            if (o == null)
                return ht;

            PropertyInfo[] pis = o.GetType().GetProperties();
            foreach (PropertyInfo pi in pis)
            {
                if (pi.GetIndexParameters().Length > 0) continue;
                ht[pi.Name] = pi.GetValue(o, null);
            }

            FieldInfo[] fis = o.GetType().GetFields();
            foreach (FieldInfo fi in fis)
            {
                ht[fi.Name] = fi.GetValue(o);
            }

            return ht;
        }

        public static string ToString(Hashtable ht)
        {
            if (ht == null) return null;
            var sb = new StringBuilder();
            foreach (Object k in ht)
            {
                if (k == null) continue;

                if (typeof(KeyValuePair<String, Object>) == k.GetType())
                {
                    KeyValuePair<String, Object> kvp = (KeyValuePair<String, Object>)k;
                    sb.Append("{{");
                    sb.Append(kvp.Key);
                    sb.Append("}={");
                    sb.Append(kvp.Value);
                    sb.Append("}}");
                }

                if (typeof(DictionaryEntry) == k.GetType())
                {
                    DictionaryEntry kvp = (DictionaryEntry)k;
                    sb.Append("{{");
                    sb.Append(kvp.Key);
                    sb.Append("}={");
                    sb.Append(kvp.Value);
                    sb.Append("}}");
                }
            }

            return sb.ToString();
        }
    }
}
