/*
 * Converts command-line arguments of the form /key=value or -key=value into a Hashtable, and
 * writes such a table back as one argument string. Parse walks the arguments once and sends each
 * accepted pair through AddKeyValuePair, which strips surrounding quotes and lets a later
 * duplicate key overwrite an earlier one.
 */
using System;
using System.Collections;
using System.Text;

namespace Due.Utils
{
    public class Due_ApplicationArgumentsUtils
    {
        public static string ToString(Hashtable ht)
        {
            if (ht == null)
                return string.Empty;

            StringBuilder retVal = new StringBuilder();

            // Entries come out in Hashtable order, which is not insertion order. Values are
            // written as they are, without escaping quotes.
            foreach (DictionaryEntry entry in ht)
            {
                retVal.Append("/");
                retVal.Append(entry.Key);
                retVal.Append("=\"");
                retVal.Append(entry.Value);
                retVal.Append("\" ");
            }

            return retVal.ToString().Trim();
        }

        public static Hashtable Parse(string[] args)
        {
            return Parse(args, true);
        }

        public static Hashtable Parse(string[] args, bool stopIfEmptyValue)
        {
            Hashtable argTable = new Hashtable();

            if (args == null || args.Length == 0)
                return argTable;

            foreach (string arg in args)
            {
                if (arg.StartsWith("-") || arg.StartsWith("/"))
                {
                    // An argument with a prefix, an equals sign and no question mark is split at
                    // the first equals sign after the prefix. "/out=a=b" gives key "out" and value
                    // "a=b", and "/=x" gives an empty key.
                    if (arg.IndexOf("=") >= 0 && arg.IndexOf("?") < 0)
                    {
                        string argClean = arg.Substring(1, arg.Length - 1);

                        int equalIndex = argClean.IndexOf('=');
                        string key = argClean.Substring(0, equalIndex);
                        string value = argClean.Substring(equalIndex + 1, argClean.Length - equalIndex - 1);

                        if (value == null || value.Trim() == string.Empty)
                        {
                            // With stopIfEmptyValue, as the one-argument Parse uses, an argument
                            // such as "/mode=" ends parsing at once. The method then returns the
                            // pairs read so far plus Invalid=true. Otherwise the empty value is
                            // stored.
                            if (stopIfEmptyValue)
                            {
                                argTable["Invalid"] = "true";
                                return argTable;
                            }
                        }

                        AddKeyValuePair(argTable, key, value);
                        continue;
                    }
                }

                // Any argument containing a question mark, prefixed or not, sets "?". Anything
                // else left over, such as a bare word or "/flag" without an equals sign, sets
                // Invalid, but parsing continues.
                if (arg.IndexOf("?") >= 0)
                    AddKeyValuePair(argTable, "?", "true");
                else
                    AddKeyValuePair(argTable, "Invalid", "true");
            }

            return argTable;
        }

        private static void AddKeyValuePair(Hashtable argTable, string key, string value)
        {
            if (key == null)
                throw new ArgumentNullException("key", "Cannot add a null key");

            if (value == null)
                throw new ArgumentNullException("value", "Cannot add a null value");

            // rimuovo gli apici esterni
            string valueClean = Due_StringUtils.Unwrap(value, "\"");

            // se non esiste lo inserisco
            if (!argTable.ContainsKey(key))
                argTable.Add(key, valueClean);
            else
                // se no sovrascrivo
                argTable[key] = valueClean;
        }

        public static string GetArgumentsString(Hashtable argsTable)
        {
            if (argsTable == null || argsTable.Count == 0)
                return string.Empty;

            StringBuilder retVal = new StringBuilder();

            // The foreach casts each key to string, so a non-string key throws
            // InvalidCastException. Keys for which HasContent is false are skipped.
            foreach (string key in argsTable.Keys)
            {
                if (Due_StringUtils.HasContent(key))
                {
                    string keyClean = key.Trim().Replace("\"", string.Empty);
                    // Double quotes in values become single quotes, and CR, LF and tab are
                    // removed, so each value stays inside one quoted token. For example, key " out
                    // " with value a"b gives /out="a'b".
                    string valueClean = Due_StringUtils.ToString(argsTable[key], string.Empty).Trim().Replace("\"", "'").Replace("\r", string.Empty).Replace("\n", string.Empty).Replace("\t", string.Empty);

                    retVal.Append(string.Format("/{0}=\"{1}\" ", keyClean, valueClean));
                }
            }

            return retVal.ToString().Trim();
        }
    }
}
