/*
 * Limits the list to items that implement MITEBEX_IXmlSerializableDeserializable and adds DataSet
 * export of search results. Both find methods go through the inherited FindAsArrayBySearchString,
 * so they use its case-sensitive ToString match and drop default items; MITEBEX_DataAdapter then turns
 * the matches into a DataSet. The constructors only forward to the base ones and keep their null
 * and default-item rules. Subclasses still supply the list policy and GetNewItemInstance.
 */
using System.Collections.Generic;
using System.Data;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Xml
{
    /// <summary>
    ///   Xml enabled, serializable/deserializable strong types/items list of a given type
    /// </summary>
    /// <typeparam name="T">Type of the item</typeparam>
    public abstract class MITEBEX_XmlSerializableDeserializableList<T> : MITEBEX_XmlWeakTypedSerializableDeserializableList<T>, MITEBEX_IXmlSerializableDeserializableList<T>
                                                                     where T : MITEBEX_IXmlSerializableDeserializable
    {
        #region Inizialization
        /// <summary>
        ///   Inizialization of an empty list
        /// </summary>
        protected MITEBEX_XmlSerializableDeserializableList()
        {
        }

        /// <summary>
        ///   Initialize a new instance
        /// </summary>
        /// <param name = "item">Initial item</param>
        protected MITEBEX_XmlSerializableDeserializableList(T item) : base(item)
        {
        }

        /// <summary>
        ///   Inizialization of a list containing the specified array
        /// </summary>
        /// <param name = "array">Array of items contained in the collection</param>
        protected MITEBEX_XmlSerializableDeserializableList(T[] array) : base(array)
        {
        }

        /// <summary>
        ///   Inizialization of a list containing the items of the specified list
        /// </summary>
        /// <param name = "list">List of items contained in the collection</param>
        protected MITEBEX_XmlSerializableDeserializableList(List<T> list) : base(list)
        {
        }

        /// <summary>
        ///   Inizialization of a list containing the items of the specified source list
        /// </summary>
        /// <param name = "srcList">Source list</param>
        protected MITEBEX_XmlSerializableDeserializableList(MITEBEX_XmlWeakTypedSerializableDeserializableList<T> srcList) : base(srcList)
        {
        }
        #endregion

        #region MITEBEX_IFindAsDataSet Members

        /// <summary>
        ///   Looks for this element in this collection and returns them as a DataSet
        /// </summary>
        /// <param name = "identity">Identity</param>
        /// <returns>DataSet containing all the items</returns>
        public DataSet FindAsDataSet(MITEBEX_IIdentityProfile identity)
        {
            // Reuses the search path with an empty string instead of reading the list directly, so
            // the result passes through the same filter as a real search.
            return FindAsDataSetBySearchString(string.Empty, identity);
        }

        #endregion

        #region MITEBEX_IFindAsDataSetBySearchString Members

        /// <summary>
        ///   Looks for this element in this collection and returns them as a DataSet
        /// </summary>
        /// <param name = "searchString">Search string</param>
        /// <param name = "identity">Identity</param>
        /// <returns>DataSet containing the matching items</returns>
        public DataSet FindAsDataSetBySearchString(string searchString, MITEBEX_IIdentityProfile identity)
        {
            // The search string goes through SafeCastToString before use, and the identity is
            // forwarded unchanged.
            var ss = searchString.SafeCastToString();
            var res = FindAsArrayBySearchString(ss, identity);
            var adapter = new DesignPatterns.Adapter.MITEBEX_DataAdapter();
            // The DataSet is built from the array of matches, which is a separate copy, not from
            // the inner list.
            return adapter.GetDataSet(res);
        }

        #endregion
    }
}
