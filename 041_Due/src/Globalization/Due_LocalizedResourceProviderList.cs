/*
 * Treats the list as an ordered chain of resource providers. The first provider that returns a
 * non-null value for a key wins, and later providers are not asked. The string overloads convert
 * that value with ToString(String.Empty).
 */
using System;
using System.Collections.Generic;
using Due.Utils;
using log4net;

namespace Due.Globalization
{
    public sealed class Due_LocalizedResourceProviderList : List<Due_ILocalizedResourceProvider>
    {
        public Object GetValue(String key)
        {
            if (this.Count > 0)
                foreach (Due_ILocalizedResourceProvider crp in this)
                {
                    object val = crp.GetValue(key);
                    if (val != null)
                        return val;
                }

            return null;
        }

        public String GetString(String key, string defaultValue)
        {
            Object a = GetValue(key);
            // Only a key that no provider resolves yields defaultValue; a value that was found is
            // returned even if it converts to an empty string.
            if (a == null)
            {
                return defaultValue;
            }

            return a.ToString(String.Empty);
        }

        public String GetString(String key)
        {
            Object a = GetValue(key);

            return a.ToString(String.Empty);
        }

        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_LocalizedResourceProviderList));
    }
}
