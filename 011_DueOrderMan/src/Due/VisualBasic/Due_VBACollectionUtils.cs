using System.Collections.Generic;
using VBA;

namespace Due.VisualBasic
{
    /// <summary>
    /// Conversions between the back office's VBA collections (1-based) and .NET lists
    /// </summary>
    public static class Due_VBACollectionUtils
    {
        /// <summary>
        /// Returns the items of a VBA collection, in their order, as a list of T
        /// </summary>
        public static List<T> ToList<T>(this Collection collection)
        {
            List<T> list = new List<T>();
            if (collection == null)
            {
                return list;
            }
            foreach (object item in collection)
            {
                list.Add((T)item);
            }
            return list;
        }

        /// <summary>
        /// Appends each byte to the given VBA collection, in order
        /// </summary>
        public static Collection ToVBACollection(this byte[] data, Collection collection)
        {
            if (data == null)
            {
                return collection;
            }
            foreach (byte b in data)
            {
                object item = b, key = null, before = null, after = null;
                collection.Add(ref item, ref key, ref before, ref after);
            }
            return collection;
        }
    }
}
