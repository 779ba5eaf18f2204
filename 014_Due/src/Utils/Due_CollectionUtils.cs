/*
 * Collects helpers for lists and delimited text. They clean CSV field values, cast whole lists up
 * or down a class hierarchy, read by index with a fallback, join to and split from delimited
 * strings, take the tail of a collection, and fill a SortedList from semicolon-separated key=value
 * pairs. Most are extension methods.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace Due.Utils
{
    public static class Due_CollectionUtils
    {
        public const char RFC4180_CSV_SPLITTER = ',';
        public const char DEFAULT_CSV_SPLITTER = ';';
        public const char DEFAULT_CSV_SPLITTER_SUBSTITUTE = ' ';

        public static string ToCsvFieldValue(string value)
        {
            if (value == null)
                return string.Empty;

            string retVal = value;

            // Semicolons and tabs become spaces and line breaks are removed, so "a;b\r\nc" becomes
            // "a bc". Commas, the RFC 4180 splitter, are kept.
            retVal = retVal.Replace(DEFAULT_CSV_SPLITTER, DEFAULT_CSV_SPLITTER_SUBSTITUTE);
            retVal = retVal.Replace((char)9, DEFAULT_CSV_SPLITTER_SUBSTITUTE);
            retVal = retVal.Replace(Due_StringUtils.ReturnNewLine, string.Empty);
            retVal = retVal.Replace(((char)10).ToString(), string.Empty);
            retVal = retVal.Replace(((char)13).ToString(), string.Empty);

            return retVal;
        }

        public static List<ParentClass> ToParentClass<ParentClass, SubClass>(List<SubClass> srcList)
            where ParentClass : class
            where SubClass : ParentClass
        {
            List<ParentClass> retVal = new List<ParentClass>();

            foreach (SubClass item in srcList)
                retVal.Add(item);

            return retVal;
        }

        public static List<SubClass> ToSubClass<ParentClass, SubClass>(List<ParentClass> srcList)
            where ParentClass : class
            where SubClass : ParentClass
        {
            List<SubClass> retVal = new List<SubClass>();

            // Each element is cast, so one that is not a SubClass throws InvalidCastException.
            // Null elements pass through, and a null list throws when it is enumerated.
            foreach (ParentClass item in srcList)
                retVal.Add((SubClass)item);

            return retVal;
        }

        public static T SafeGetByIndex<T>(this IList coll, int index, T defaultValue)
        {
            if (coll == null)
                return defaultValue;

            if (index < 0 || index >= coll.Count)
                return defaultValue;
            else
                return (T)coll[index];
        }

        public static string ToDelimetedString(this IEnumerable list, char splitter)
        {
            return ToDelimetedString(list, splitter.ToString());
        }

        public static string ToDelimetedString(this IEnumerable list, string splitter)
        {
            if (splitter == null)
                throw new ArgumentNullException("splitter", "Cannot use a null splitter");

            if (list == null)
                return string.Empty;

            StringBuilder retVal = new StringBuilder();

            foreach (object o in list)
            {
                // rappresento in stringa
                string v = Due_StringUtils.ToString(o, string.Empty);

                // aggiungo alla lista il valore e il separatore
                retVal.Append(v);
                retVal.Append(splitter);
            }

            // elimino l'ultimo separatore
            string retValAsString = retVal.ToString();
            // Every value is followed by the splitter, and then exactly one trailing splitter is
            // cut off. The values 1, 2, 3 with ";" give "1;2;3", and an empty list gives an empty
            // string.
            if(retValAsString.EndsWith(splitter))
                retValAsString = retValAsString.Substring(
                    0, retValAsString.Length - splitter.Length);

            // ritorno la stringa
            return retValAsString;
        }

        public static ICollection<T> TakeLastElements<T>(this ICollection<T> collection, int quantity)
        {
            if (collection == null)
                return null;

            // Skips all but the last quantity items: 5 items with quantity 2 skip 3 and return the
            // last 2. A quantity above the count returns every item, and a quantity of 0 or less
            // returns an empty list. A non-null collection always yields a new List.
            return collection
                .Skip((int)Math.Max(0, collection.Count() - quantity))
                .Take(quantity)
                .ToList();
        }

        public static void InitializeFromKeyValuePairsInCSV<TKey, TValue>(this SortedList<TKey, TValue> list, string configurationData)
        {
            if (configurationData == null)
                throw new ArgumentNullException("configurationData", "Cannot initialize using a null configuration data string");

            // "a=1;b=2" gives rows "a=1" and "b=2". Each row must split on '=' into exactly two
            // non-empty parts, so "a=" or "a=b=c" throws. Entries added before the failing row
            // stay in the list.
            string[] rows = configurationData.Trim().Split(new char[] { Due_CollectionUtils.DEFAULT_CSV_SPLITTER }, StringSplitOptions.RemoveEmptyEntries);

            foreach (string row in rows)
            {
                string[] cols = row.Split(new char[] { '=' }, StringSplitOptions.RemoveEmptyEntries);

                if(cols == null || cols.Length != 2)
                    throw new InvalidOperationException(string.Format("Cannot get the correct number of tokens from the mapping '{0}'", row));

                // Convert.ChangeType converts using the current culture. A key already in the list
                // makes SortedList.Add throw ArgumentException.
                TKey key = (TKey)Convert.ChangeType(cols[0].Trim(), typeof(TKey));
                TValue value = (TValue)Convert.ChangeType(cols[1].Trim(), typeof(TValue));

                list.Add(key, value);
            }
        }
      
        public static T[] ToListFromCsv<T>(this string csvValuesString, string splitter)
        {
            if (string.IsNullOrEmpty(csvValuesString))
                return new T[0];

            if (string.IsNullOrEmpty(splitter))
                throw new ArgumentException("Cannot use a null or empty splitter", "splitter");

            // Empty pieces are dropped and the rest are not trimmed, so "1;;2" gives two values.
            // Each piece goes to ExecuteConvert with default(T) as its second argument.
            string[] rows = csvValuesString.Split(
                new string[]{ splitter }, StringSplitOptions.RemoveEmptyEntries);

            // poi li carico in lista
            List<T> counter = new List<T>();
            foreach (string value in rows)
                counter.Add(Due_ReflectionUtils.ExecuteConvert<T>(value, default(T)));

            // ritorno un array
            return counter.ToArray();
        }

        public static T[] ToListFromCsv<T>(this string csvValuesString)
        {
            return ToListFromCsv<T>(csvValuesString, Due_CollectionUtils.DEFAULT_CSV_SPLITTER.ToString());
        }

        /// <summary>
        /// No exception handling
        /// </summary>
        public static bool HasElements(IList list)
        {
            if (list == null)
                return false;

            if (list.Count == 0)
                // non lo posso usare
                return false;

            // va bene
            return true;
        }
    }
}
