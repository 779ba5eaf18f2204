/*
 * Describes one document type by its numeric ID, short and full names and permission key, and
 * orders instances by ID.
 */
using System;

using Due.Sys;

namespace Due.EasyPos.Documenti
{
    public sealed class Due_DocumentType : IComparable<Due_DocumentType>, Due_IHasName, Due_IHasShortNameGetSet
    {
        public int ID { get; set; }
        public string ShortName { get; set; }
        public string Name { get; set; }
        public string PermissionKey { get; set; }

        /// <summary>
        /// A null other sorts first, so this instance compares greater than it; otherwise the two
        /// IDs decide the order.
        /// </summary>
        public int CompareTo(Due_DocumentType other)
        {
            if (other == null) return 1;
            return ID.CompareTo(other.ID);
        }

        public override string ToString()
        {
            return string.Format("[{0}] {1}", ID, Name);
        }
    }
}
