/*
 * Keeps an ordered in-memory list of T that can be written to and read from XML. Subclasses set
 * its policy through four abstract methods: whether nulls and duplicates are allowed, whether
 * items implementing MITEBEX_IValid must report IsValid, and which child tag holds the items. Every
 * single-item entry point (constructors, Add, Insert, the indexer setter) goes through
 * CheckItemValue before the inner list changes, then raises the matching events, ending in
 * Changed. Loading clears the list, then for each matching child node builds a seed item with
 * GetNewItemInstance and has SerializationProcessor fill it; null or duplicate results are logged
 * and skipped rather than thrown. Saving writes the base data first and then one element per item,
 * in list order.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Security;
using System.Xml;

using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Xml
{
    /// <summary>
    ///   Generic collection base for serializable/deserializable items
    /// </summary>
	public abstract class MITEBEX_XmlWeakTypedSerializableDeserializableList<T> : MITEBEX_XmlSerializableDeserializable, MITEBEX_IXmlWeakTypedSerializableDeserializableList<T>
    {
        #region Logging
        /// <summary>
        /// One logger per closed generic type, named after that type; it is used only to warn about
        /// items skipped while loading.
        /// </summary>
        static readonly log4net.ILog _log = log4net.LogManager.GetLogger(typeof(MITEBEX_XmlWeakTypedSerializableDeserializableList<T>));
        #endregion

        #region Inizialization
        /// <summary>
		///		Inizialization of an empty list
		/// </summary>
		protected MITEBEX_XmlWeakTypedSerializableDeserializableList()
		{
		}

        /// <summary>
        ///   Initialize a new instance
        /// </summary>
        /// <param name = "item">Initial item</param>
        protected MITEBEX_XmlWeakTypedSerializableDeserializableList(MITEBEX_IContainer<T> item)
        {
            // Both the container and the object it holds must be present; the held object goes
            // into the list, not the container.
            if (item == null)
                throw new MITEBEX_ArgumentNullException(605, "item", "Cannot initialize the list with a null reference item");
            if (Equals(item.GetObject(), default(T)))
                throw new MITEBEX_ArgumentException(606, "Cannot initialize the list with a default(T) reference object", "item");
            Add(item.GetObject());
        }

        /// <summary>
        ///   Initialize a new instance
        /// </summary>
        /// <param name = "item">Initial item</param>
        protected MITEBEX_XmlWeakTypedSerializableDeserializableList(T item)
        { 
            // The check uses Equals against default(T), so for a value type T its default value
            // (for example 0 for int) is rejected here too, even if AllowNullItems returns true.
            if (Equals(item, default(T)))
                throw new MITEBEX_ArgumentNullException(607, "item", "Cannot initialize the list with a null reference item");
            Add(item);
        }


        /// <summary>
		///		Inizialization of a list containing the specified array
		/// </summary>
		/// <param name="array">Array of items contained in the collection</param>
		protected MITEBEX_XmlWeakTypedSerializableDeserializableList(T[] array)
		{
			// A null array throws, and elements equal to default(T) are dropped silently, as in
			// Add(T[]).
			Add(array);
		}

		/// <summary>
		///		Inizialization of a list containing the items of the specified list
		/// </summary>
		/// <param name="list">List of items contained in the collection</param>
		protected MITEBEX_XmlWeakTypedSerializableDeserializableList(List<T> list)
		{
			// Same rules as Add(List<T>): a null list throws and default elements are skipped.
			Add(list);
		}

		/// <summary>
		///		Inizialization of a list containing the items of the specified source list
		/// </summary>
		/// <param name="srcList">Source list</param>
		protected MITEBEX_XmlWeakTypedSerializableDeserializableList(MITEBEX_IXmlWeakTypedSerializableDeserializableList<T> srcList)
		{			
			// Copies the source items in their enumeration order and skips default ones.
			Add(srcList);
		}
		#endregion
		#region Serialization
		/// <summary>
		///   Serializes the current object into an XML node
		/// </summary>
		/// <param name="parentNode">Parent xml node receiving the serialization data</param>
		[DebuggerHidden]
		public override void SerializeIntoXmlNode(XmlNode parentNode)
		{
            // The base data is written to the parent before any item, so item elements always
            // follow it.
            base.SerializeIntoXmlNode(parentNode);			

            // The lock is taken on the inner list itself, so only code that locks the same object
            // is held off while items are written.
            lock (internalList)
            {
                foreach (T tp in internalList)
                    SerializeItem(parentNode, tp);
            }
        }

        /// <summary>
        ///   Serializes a single item of the list
        /// </summary>
        /// <param name = "parentNode">parent note to use to serialize</param>
        /// <param name = "tp">List item to serialize</param>
        protected virtual void SerializeItem(XmlNode parentNode, T tp)
        {
            // Each item becomes one element named by GetInnerElementTagName, the same name
            // LoadChildNodes filters on, so what is saved can be loaded back; override this to
            // change how one item is written.
            SerializationProcessor.SerializeIntoXmlNode(parentNode, tp, GetInnerElementTagName());
        }
        #endregion
		#region Deserialization
		/// <summary>
		///   Deserializes the current object from an XML node
		/// </summary>
		/// <param name="nodo">Xml node containing deserialization data</param>
		[DebuggerHidden]
		public override void FromXmlNode(XmlNode nodo)
		{			
			// The list is emptied before the node is checked, so a null node still raises Cleared
			// and Changed and leaves the list empty before the exception.
			Clear();

            if (nodo == null)
                throw new MITEBEX_ArgumentNullException(608, "nodo", "Unable to deserialize because the given xml node is null");

			// The tag name comes from the subclass policy, so FromXmlNode reads back exactly the
			// elements SerializeItem wrote.
			LoadChildNodes(nodo, GetInnerElementTagName());
        }

        /// <summary>
		///		Loads all the subnodes of a node as a list of T
		/// </summary>
		/// <param name="nodo">Xml node containing deserialization data</param>
		/// <param name="innerElementTagName">The inner element XML tag name</param>
		[DebuggerHidden]
		public virtual void LoadChildNodes(XmlNode nodo, string innerElementTagName)
		{
			if (nodo == null)
                throw new MITEBEX_ArgumentNullException(233578346, "nodo", "Unable to deserialize because the given xml node is null");
			
			// Walks direct children only, in document order; nested content is left to each item's
			// own deserialization.
			foreach (XmlNode node2 in nodo.ChildNodes)
			{
				// When the tag name fails MITEBEX_Utils.HasReadableContent, every child node is taken;
				// otherwise only children whose Name matches exactly, case included. For example,
				// with "code" a <code> child is read, while <Code> and <item> children are
				// ignored.
				if (!MITEBEX_Utils.HasReadableContent(innerElementTagName) || node2.Name == innerElementTagName)
				{
					// A fresh instance is made for each node and handed to the processor, and the
					// processor's return value replaces it, so the processor may fill the seed or
					// return a different object.
					T item = GetNewItemInstance(node2);
					item = this.SerializationProcessor.FromXmlNode(node2, item);					
					
					// For a value type T the null comparison is never true, so this skip applies
					// only to reference types.
					if ((item == null) && !AllowNullItems())
					{
						_log.Warn("Skipping null item");
						continue;
					}

					// Checking here turns a duplicate into a logged skip; letting it reach Add
					// would throw from CheckItemValue and stop the rest of the load.
					if (Contains(item) && !AllowDuplicatedItems())
					{
						_log.Warn("Skipping duplicated item" + item);
						continue;
					}

					// Items that fail the IsValid check are not skipped: Add throws for them, the
					// remaining child nodes are not read, and the items already added stay in the
					// list.
					Add(item);
				}
			}
		}

		/// <summary>
		///   Creates a new item instance for the given xml node
		/// </summary>
		/// <param name="n">Xml node of the item</param>
		/// <returns>The new item instance</returns>
		protected abstract T GetNewItemInstance(XmlNode n);
		#endregion
		#region Collection Implementation
		/// <summary>
		///		Elenco degli elementi all'interno della collezione
		/// </summary>
		private readonly List<T> internalList = new List<T>();
        #region IList<T>
        /// <summary>
        ///   Returns the index of an item
        /// </summary>
        /// <param name = "item">item</param>
        /// <returns>index</returns>
        public int IndexOf(T item)
        {
            // Uses the inner list's default equality, not the overridable Contains, so in a
            // subclass that redefines Contains an item can be found by Contains while IndexOf
            // reports -1.
            return this.internalList.IndexOf(item);
        }

        /// <summary>
        ///   Inserts an item in the collection at a given index
        /// </summary>
        /// <param name = "index">Index of item</param>
        /// <param name = "item">item</param>
        public void Insert(int index, T item)
        {
            // Validation runs before the insert, so a rejected item leaves the list unchanged and
            // raises no event.
            CheckItemValue(item);
            // The index may equal Count, which appends; a larger or negative index makes List<T>
            // throw before any event is raised.
            this.internalList.Insert(index, item);
            // Raises Inserted, then AddedOrInserted, then Changed; Added is not raised for
            // inserts.
            this.OnInsert(item);
        }

        /// <summary>
        ///   Removes an item with a given index
        /// </summary>
        /// <param name = "index">Index</param>
        public void RemoveAt(int index)
        {
            // The item is read first so OnRemove can report what was removed; a bad index throws
            // here, before anything changes.
            var item = this.internalList[index];
            this.internalList.RemoveAt(index);
            this.OnRemove(item);
        }

        /// <summary>
        ///   Item at a given index
        /// </summary>
        /// <param name = "index">index</param>
        /// <returns>Item</returns>
        public T this[int index]
        {
            get
            {
                return this.internalList[index];
            }
            set
            {
                // Validation happens before PreAssign, so a rejected value raises neither assign
                // event.
                if (!Equals(this.internalList[index], value))
                    CheckItemValue(value);
                // The assign events carry the index, not the items, and Changed is not raised for
                // a replacement.
                OnPreAssign(index);
                this.internalList[index] = value;
                OnPostAssign(index);
            }
        }
        #endregion IList<T>
        #region ICollection<T>
        /// <summary>
        ///   Adds a new object to the collection
        /// </summary>
        /// <param name = "item">Object</param>
        public virtual void Add(T item)
        {
            // Order is check, store, notify: when Added fires the item is already in the list, so
            // handlers see the new Count.
            CheckItemValue(item);
            this.internalList.Add(item);
            this.OnAdd(item);
        }

        /// <summary>
        ///   Empty collection
        /// </summary>
        public void Clear()
        {
            // Cleared and Changed are raised even when the list was already empty.
            this.internalList.Clear();
            this.OnClear();
        }

        public virtual bool Contains(T item)
        {
            // Virtual because CheckItemValue uses it for the duplicate check, so an override
            // redefines what counts as a duplicate for every addition and for loading.
            return this.internalList.Contains(item);
        }

        /// <summary>
        ///   Copies the current collection into an array
        /// </summary>
        /// <param name = "array">Destination array</param>
        /// <param name = "arrayIndex">Destination array index</param>
        public void CopyTo(T[] array, int arrayIndex)
        {
            // Copies in list order starting at arrayIndex; the array must have room for Count
            // items from that position.
            this.internalList.CopyTo(array, arrayIndex);
        }

        /// <summary>
        ///   Number of elements in this collection
        /// </summary>
        public int Count
        {
            get
            {
                return this.internalList.Count;
            }
        }

        /// <summary>
        ///   True if collection is read only, false otherwise
        /// </summary>
        public bool IsReadOnly
        {
            get
            {
                // Delegates to List<T>, which reports false, so the list is always writable.
                return ((IList<T>)this.internalList).IsReadOnly;
            }
        }

        /// <summary>
        ///   Removes an item from this collection
        /// </summary>
        /// <param name = "item">Item</param>
        /// <returns>true if object removed, false otherwise</returns>
        public virtual bool Remove(T item)
        {
            // Removes only the first equal item; Removed and Changed follow only when something
            // was actually removed.
            var ret = this.internalList.Remove(item);
            if (ret)
                this.OnRemove(item);
            return ret;
        }
        #endregion ICollection<T>
        #region IEnumerable<T>
        /// <summary>
        ///   Enumerator
        /// </summary>
        /// <returns>Enumerator</returns>
        public IEnumerator<T> GetEnumerator()
        {
            // The List<T> enumerator is returned directly, so adding or removing items during
            // enumeration, including from an event handler, makes the next MoveNext throw
            // InvalidOperationException.
            return this.internalList.GetEnumerator();
        }

        /// <summary>
        ///   Enumerator
        /// </summary>
        /// <returns>Enumerator</returns>
        IEnumerator IEnumerable.GetEnumerator()
        {
            return this.internalList.GetEnumerator();
        }
        #endregion IEnumerable<T>
        #endregion Collection Implementation
        #region MITEBEX_Initialize<MITEBEX_XmlWeakTypedSerializableDeserializableList<T>> Members

        /// <summary>
        ///   Initializes the current structure from the given one
        /// </summary>
        /// <param name = "value">Source structure</param>
        /// <param name = "identity">Identity</param>
        public void Initialize(MITEBEX_IXmlWeakTypedSerializableDeserializableList<T> value, MITEBEX_IIdentityProfile identity)
        {
            if (value == null)
                throw new MITEBEX_ArgumentNullException(572, "value", "Cannot initialize from a null property bag");

            // Replaces the whole content: Clear raises its events first, then each non-default
            // source item is added with the usual checks and Added events.
            this.Clear();
            this.Add(value);
        }
        #endregion
        #region MITEBEX_IFindAsArrayBySearchString<T> Members

        /// <summary>
        ///   Looks for this element in this collection and returns them as an array of T
        /// </summary>
        /// <param name = "searchString">Search string</param>
        /// <param name = "identity">Identity</param>
        /// <returns>The matching items</returns>
        public virtual T[] FindAsArrayBySearchString(string searchString, MITEBEX_IIdentityProfile identity)
        {
            // Matches are collected into a new list, so the returned array is independent of this
            // collection.
            var res = new List<T>();
            foreach (var t in this)
            {
                // Default items are skipped because calling ToString on a null reference would
                // throw.
                if (Equals(t, default(T)))
                    continue;

                // Matching is an ordinal, case-sensitive substring test on each item's ToString
                // text; for example, "Ab" matches an item whose text is "xAby" but not "xaby".
                if (t.ToString().Contains(searchString))
                {
                    res.Add(t);
                }
            }
            
            return res.ToArray();
        }
        #endregion

        #region Public Methods (Common)
        /// <summary>
		///		Returns the collection as an array
		/// </summary>
		/// <returns>Array of T</returns>
		public T[] ToArray()
		{
			// Copies through the indexer in index order into a new array, so changing the array
			// does not touch the list.
			var a = new T[Count];
			for (var i = 0; i < Count; i++)
				a[i] = this[i];
			return a;
		}

		/// <summary>
		///   Converts all the items of this list into string and returns them as a string array
		/// </summary>
		/// <returns>the string[] representation of this list</returns>
		public string[] ToStringArray()
		{
			// Each entry is the item at the same index, converted by SafeCastToString.
			var res = new string[Count];
			for (var i = 0; i < Count; i++)
				res[i] = this[i].SafeCastToString();
			return res;
		}

		/// <summary>
		///   Converts the current collection into a List (for convenience)
		/// </summary>
		/// <returns>The current instance converted into List</returns>
		public List<T> ToList()
		{
			// Builds a new List<T> holding the same item references; adding to or removing from it
			// does not change this collection.
			var res = new List<T>();
			foreach (var t in this)
			{
				res.Add(t);
			}
			return res;
		}

		/// <summary>
		///		Adds an array of T to the current list
		/// </summary>
		/// <param name="array">Array to add</param>
		public void Add(T[] array)
		{
            // The three bulk Add overloads share one rule. A null source throws, and elements
            // equal to default(T) are dropped without error. Every other element goes through
            // Add(T), so a duplicate or invalid element still throws partway through, and the
            // elements added before it stay.
            if (array == null)
                throw new MITEBEX_ArgumentNullException(609, "array", "Cannot initialize the " + typeof(T).Name + " list with a null reference array");

			foreach (var i in array)
			{
				if(!Equals(i, default(T)))
					Add(i);
			}
		}

		/// <summary>
		///   Adds a list of T to the current list
		/// </summary>
		/// <param name = "list">List to add</param>
		public void Add(List<T> list)
		{			
			if (list == null)
                throw new MITEBEX_ArgumentNullException(610, "list", "Cannot initialize the " + typeof(T).Name + " list with a null reference list");

			foreach (var i in list)
			{
				if (!Equals(i, default(T)))
					Add(i);
			}
		}

		/// <summary>
		///   Adds a weak typed list of T
		/// </summary>
		/// <param name = "srcList">Source</param>
		public void Add(MITEBEX_IXmlWeakTypedSerializableDeserializableList<T> srcList)
		{
			if (srcList == null)
                throw new MITEBEX_ArgumentNullException(611, "srcList", "Cannot initialize the " + typeof (T).Name + " list with a null reference list");

			foreach (var i in srcList)
			{
				if (!Equals(i, default(T)))
					Add(i);
			}
		}


		/// <summary>
		///		Stringify instance
		/// </summary>
		/// <returns>Stringified instance</returns>
		public override string ToString()
		{
			// For example, 3 items of System.String give "Serializable template list of 3
			// System.String elements".
			return string.Format("Serializable template list of {0} {1} elements", internalList.Count, typeof(T).FullName);
        }
        #endregion


        #region methods
        /// <summary>
        ///   Moves an item of the list forward/backwards by a given step
        /// </summary>
        /// <param name = "index">index of the item to move</param>
        /// <param name = "step">steps, continuously moved till the upper/lower boundary of the list gets hit</param>
        /// <returns>The new index of the item, or -1 if the index is out of range</returns>
        public int MoveByStep(int index, int step)
        {
            // Returns -1 for an empty list or for an index outside 0..Count-1, without touching
            // the list.
            if (Count <= 0)
                return -1;
            if (index < 0 || index > Count - 1)
                return -1;
            var item = this[index];

            // The target index is passed to MITEBEX_Utils.SafeCastToInt32 with bounds 0 and Count-1,
            // so a step past either end is meant to stop at that end, as the step parameter
            // describes.
            var destIndex = MITEBEX_Utils.SafeCastToInt32(index + step, 0, Count - 1);

            // After the remove the list is one item shorter, so inserting at the old Count-1 lands
            // at the end. Example: [A,B,C,D] with MoveByStep(1, 1) gives target 2; removing B
            // leaves [A,C,D], and inserting at 2 gives [A,C,B,D].
            internalList.RemoveAt(index);
            // Works on the inner list directly, so the move skips CheckItemValue and raises no
            // Added, Removed or Changed events.
            internalList.Insert(destIndex, item);

            return destIndex;
        }

        /// <summary>
        ///   Calls MoveByStep of an item in this list by a step of -1
        /// </summary>
        /// <param name = "index">index of the item to move</param>
        /// <returns>The new index of the item, or -1 if the index is out of range</returns>
        public int MoveUp(int index)
        {
            // For example, MoveUp(2) on [A,B,C] gives [A,C,B] and returns 1.
            return MoveByStep(index, -1);
        }

        /// <summary>
        ///   Calls MoveByStep of an item in this list by a step of +1
        /// </summary>
        /// <param name = "index">index of the item to move</param>
        /// <returns>The new index of the item, or -1 if the index is out of range</returns>
        public int MoveDown(int index)
        {
            // For example, MoveDown(0) on [A,B,C] gives [B,A,C] and returns 1.
            return MoveByStep(index, 1);
        }

        /// <summary>
        ///   Calculates the hascode of this list
        /// </summary>
        /// <returns>The hascode of this list</returns>
        public override int GetHashCode()
		{

            // Starts from the base hash and adds each item's hash. The addition wraps on overflow
            // in the default unchecked context, and the sum ignores order, so lists with the same
            // items in a different order hash alike.
            var hashCode = base.GetHashCode();
            foreach (var t in this)
            {
                hashCode = hashCode + (t == null ? 0 : t.GetHashCode());
            }
			return hashCode;
		}

		/// <summary>
		///   Reverses an internal list
		/// </summary>
		public void Reverse()
		{
			// Reorders in place with no validation and no event.
			this.internalList.Reverse();
		}

		/// <summary>
		///   Reverses a part of this list
		/// </summary>
		/// <param name = "index">index</param>
		/// <param name = "count">count</param>
		public void Reverse(int index, int count)
		{
			// Reverses count items starting at index; a range that runs past Count makes List<T>
			// throw.
			this.internalList.Reverse(index, count);
		}

		/// <summary>
		///   Obtains this list as a DataSet
		/// </summary>
		/// <returns>dataset</returns>
		public DataSet GetAllDataSet()
		{
			// The inner list itself, with all its items, is handed to MITEBEX_DataAdapter to build the
			// DataSet.
			var adapter = new MITEBEX_DataAdapter();
			return adapter.GetDataSet(this.internalList);
		}
        #endregion


        #region helper methods
        /// <summary>
        ///   Checks an item for validity
        /// </summary>
        /// <param name = "item">item to be checked</param>
        protected virtual void CheckItemValue(T item)
        {
            // The checks run in a fixed order (null, then duplicate, then validity) and stop at
            // the first failure, so nothing is stored when one throws.
            if (!this.AllowNullItems())
            {
                // Equals against default(T) also rejects the default of a value type, such as 0
                // for int.
                if (Equals(item, default(T)))
                    throw new MITEBEX_ArgumentNullException(612, "item", "Cannot use a null item in " + GetType().Name);
            }
            // Uses the overridable Contains, so the subclass decides what a duplicate is.
            if (!this.AllowDuplicatedItems() && Contains(item))
            {
                throw new MITEBEX_ArgumentException(613, "Duplicated items (" + item + ") are not allowed in " + GetType().Name);
            }
            // The cast to MITEBEX_IValid is reached only when the reflection policy is on and
            // MITEBEX_UtilsReflection.IsInstanceDerivedFromType accepts the item for that interface.
            if(CheckItemsValidityByReflectionInspection() && MITEBEX_UtilsReflection.IsInstanceDerivedFromType(item, typeof(MITEBEX_IValid)) && !((MITEBEX_IValid)item).IsValid)
            {
                throw new MITEBEX_ArgumentException(614,
                    "Validity check failed in " + GetType().Name + ". This list implementation requires that " +
                    "all the items that implements the MITEBEX_IValid interface are checked " +
                    "against their IsValid property, and the current object returned false");
            }
        }

        /// <summary>
        ///   Checks all the items in this collection
        /// </summary>
        protected void CheckAllItems()
        {
            // Runs the same checks on each current item in order and stops at the first one that
            // throws.
            foreach (var i in this)
            {
                CheckItemValue(i);
            }
        }

        /// <summary>
        ///   Raised when an item is added to the collection
        /// </summary>
        /// <param name = "item">Added item</param>
        protected virtual void OnAdd(T item)
        {
            // Raised synchronously after the item is stored: Added, then AddedOrInserted, then
            // Changed through OnChange.
            if (this.Added != null)
                this.Added(this, new MITEBEX_EventArgs<T>(item));

            if (this.AddedOrInserted != null)
                this.AddedOrInserted(this, new MITEBEX_EventArgs<T>(item));

            this.OnChange();
        }

        /// <summary>
        ///   Raised when an item is inserted into the collection
        /// </summary>
        /// <param name = "item">Added item</param>
        protected virtual void OnInsert(T item)
        {
            // Mirrors OnAdd with Inserted in place of Added, so AddedOrInserted handlers see both
            // paths.
            if (this.Inserted != null)
                this.Inserted(this, new MITEBEX_EventArgs<T>(item));

            if (this.AddedOrInserted != null)
                this.AddedOrInserted(this, new MITEBEX_EventArgs<T>(item));
            this.OnChange();
        }

        /// <summary>
        ///   Raised when an object is removed from the collection
        /// </summary>
        /// <param name = "item">Removed item</param>
        protected virtual void OnRemove(T item)
        {
            // Raises Removed, then Changed.
            if (this.Removed != null)
                this.Removed(this, new MITEBEX_EventArgs<T>(item));
            this.OnChange();
        }

        /// <summary>
        ///   Raised when the collection has been deleted
        /// </summary>
        protected virtual void OnClear()
        {
            // Cleared carries no item, since all items are already gone.
            if (this.Cleared != null)
                this.Cleared(this, new MITEBEX_EventArgs<T>());

            this.OnChange();
        }

        /// <summary>
        ///   Raised when a change occurs in the collection
        /// </summary>
        protected virtual void OnChange()
        {
            // The common last step of every add, insert, remove and clear; an override that skips
            // the base call silences Changed for all of them.
            if (this.Changed != null)
                this.Changed(this, new MITEBEX_EventArgs<T>());
        }

        /// <summary>
        ///   Raised before the value of an index is changed
        /// </summary>
        /// <param name = "index">index of the item</param>
        protected virtual void OnPreAssign(int index)
        {
            // Raised after the new value has passed validation but before it is stored, so
            // handlers still read the old item at that index.
            if (this.PreAssign != null)
                this.PreAssign(this, new MITEBEX_EventArgs<int>(index));
        }

        /// <summary>
        ///   Raised after the value of an index is changed
        /// </summary>
        /// <param name = "index">index of the item</param>
        protected virtual void OnPostAssign(int index)
        {
            // Raised after the store, so handlers read the new item at that index.
            if (this.PostAssign != null)
                this.PostAssign(this, new MITEBEX_EventArgs<int>(index));
        }
        #endregion
        #region Events
        /// <summary>
        ///   Raised when an item is inserted in the collection
        /// </summary>
        public event EventHandler<MITEBEX_EventArgs<T>> Inserted;

        /// <summary>
        ///   Raised when an item is added in the collection
        /// </summary>
        public event EventHandler<MITEBEX_EventArgs<T>> Added;

        /// <summary>
        ///   Raised when an item is added or inserted in the collection
        /// </summary>
        public event EventHandler<MITEBEX_EventArgs<T>> AddedOrInserted;

        /// <summary>
        ///   Raised when an item is removed from the collection
        /// </summary>
        public event EventHandler<MITEBEX_EventArgs<T>> Removed;

        /// <summary>
        ///   Raised when the collection is cleared
        /// </summary>
        public event EventHandler<MITEBEX_EventArgs<T>> Cleared;

        /// <summary>
        ///   Raised when the collection is modified
        /// </summary>
        public event EventHandler<MITEBEX_EventArgs<T>> Changed;

        /// <summary>
        ///   Raised before an item of the collection is re-assigned
        /// </summary>
        public event EventHandler<MITEBEX_EventArgs<int>> PreAssign;

        /// <summary>
        ///   Raised after an item of the collection is re-assigned
        /// </summary>
        public event EventHandler<MITEBEX_EventArgs<int>> PostAssign;
        #endregion

        #region MITEBEX_Serializable/Deserializable implementations/overrides
        /// <summary>
        ///   Indicates wheter or not any possible duplicated instance should be included in the list
        /// </summary>
        /// <returns>true if any duplicated instance should be included in the list, false otherwise</returns>
        public abstract bool AllowDuplicatedItems();

        /// <summary>
        ///   Indicates wheter or not any possible null instance should be included in the list
        /// </summary>
        /// <returns>true if any possible null instance should be included in the list,
        /// false if the deserializer should throw an error if a null instance is found</returns>
        public abstract bool AllowNullItems();

        /// <summary>
        ///   Indicates wheter to check for reflection based validity check
        /// </summary>
        /// <returns>true if the deserializer will throw an error if the IsValid property of any instance
        /// return false, otherwise false</returns>
        public abstract bool CheckItemsValidityByReflectionInspection();

        /// <summary>
        ///   Returns the optional This list container XML tag name. If empty or null, then this
        ///   list item tag is assumed to contain the child items
        /// </summary>
        /// <returns>the container XML tag name, or empty if not set</returns>
        public abstract string GetInnerElementTagName();
        #endregion
    }
}
