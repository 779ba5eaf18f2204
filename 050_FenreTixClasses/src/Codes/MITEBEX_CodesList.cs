/*
 * Specializes the list for code items: duplicates and nulls are refused, no IsValid inspection is
 * done, and items are read from and written to child elements named "code". Contains is redefined
 * to compare items by their Value member. Because the base duplicate check and the load-time skip
 * both call Contains, two distinct code objects with equal Value cannot both be in the list:
 * adding the second throws, and loading it logs a warning and skips it.
 */
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Codes
{
    /// <summary>
    ///   A Xml Enabled List of distinctive codes
    /// </summary>
    /// <typeparam name = "T">Item</typeparam>
    public abstract class MITEBEX_CodesList<T> : MITEBEX_XmlSerializableDeserializableList<T> where T : MITEBEX_ICode
    {
        #region Contains
        /// <summary>
        ///   Returns true if this object is contained in this list
        /// </summary>
        /// <param name = "item">Item</param>
        /// <returns>true if is contained, false otherwise</returns>
        public override bool Contains(T item)
        {
            // A null query is never contained, and null entries in the list are passed over.
            if (item == null) return false;
            foreach (var o in this)
            {
                var i = o;
                if (i == null) continue;
                // Compares Value with ==, not the items' own equality; the scan is linear, so each
                // add costs one pass over the list.
                if (i.Value == item.Value) return true;
            }
            return false;
        }
        #endregion

        #region MITEBEX_Serializable/Deserializable implementations/overrides
        /// <summary>
        ///   Indicates wheter or not any possible duplicated instance should be included in the list
        /// </summary>
        /// <returns>true if any duplicated instance should be included in the list, false otherwise</returns>
        public override bool AllowDuplicatedItems()
        {
            // Together with the Contains override, this makes Value the uniqueness key.
            return false;
        }

        /// <summary>
        ///   Indicates wheter or not any possible null instance should be included in the list
        /// </summary>
        /// <returns>true if any possible null instance should be included in the list,
        /// false if the deserializer should throw an error if a null instance is found</returns>
        public override bool AllowNullItems()
        {
            // Nulls are rejected on add and skipped on load.
            return false;
        }

        /// <summary>
        ///   Indicates wheter to check for reflection based validity check
        /// </summary>
        /// <returns>true if the deserializer will throw an error if the IsValid property of any instance
        /// return false, otherwise false</returns>
        public override bool CheckItemsValidityByReflectionInspection()
        {
            // Items are never cast to MITEBEX_IValid here, so IsValid is not consulted.
            return false;
        }

        /// <summary>
        ///   Returns the optional This list container XML tag name. If empty or null, then this
        ///   list item tag is assumed to contain the child items
        /// </summary>
        /// <returns>the container XML tag name, or empty if not set</returns>
        public override string GetInnerElementTagName()
        {
            // Only child elements named exactly "code" are loaded, and each item is written under
            // that name.
            return "code";
        }

        #endregion
    }
}
