/*
 * Keeps terminals keyed by integer in a sorted dictionary and exposes them through IDictionary. It
 * calls Added after each Add and Removed after each successful Remove. Clear goes through Remove
 * for every key, so listeners get one Removed call per device. Both notifications pass the list as
 * sender and wrap the device in Due_OrderManDevicesListEventArgs, which rejects null devices.
 * GetDevicesStates joins every device's XML together for debugging.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace Due.OrderMan.Core
{
	/// <summary>
	/// Questo evento viene invocato quando viene aggiunto o rimosso un device dalla lista dei device.
	/// </summary>
	/// <param name="sender">Il list</param>
	/// <param name="args">I parametri dell'evento</param>
	public delegate void Due_OrderManDevicesListEvent(object sender, Due_OrderManDevicesListEventArgs args);

	/// <summary>
	/// Questa classe e' una lista di device.
	/// </summary>
	public sealed class Due_OrderManDevicesList : IDictionary<int, Due_OrderManDevice>
	{
		/// <summary>
		/// The dictionary is sorted by key, so enumeration, Keys and Values always run in ascending
		/// key order.
		/// </summary>
		private readonly SortedDictionary<int, Due_OrderManDevice> _internalList =
			new SortedDictionary<int, Due_OrderManDevice>();

		/// <summary>
		/// Evento generato quando viene aggiunto un device alla lista
		/// </summary>
		public Due_OrderManDevicesListEvent Added;

		/// <summary>
		/// Evento generato quando viene rimosso un device dalla lista
		/// </summary>
		public Due_OrderManDevicesListEvent Removed;

		private void OnAdded(Due_OrderManDevice device)
		{
			// Handlers run synchronously on the caller's thread, after the dictionary has already
			// been changed. Because the args constructor throws on null, adding a null device
			// stores the entry and then throws ArgumentNullException.
			if (Added != null) Added(this, new Due_OrderManDevicesListEventArgs(device));
		}

		private void OnRemoved(Due_OrderManDevice device)
		{
			if (Removed != null) Removed(this, new Due_OrderManDevicesListEventArgs(device));
		}

		#region IEnumerable Members

		/// <summary>
		///  Returns an enumerator that iterates through a collection.
		/// </summary>
		/// <returns></returns>
		public IEnumerator<KeyValuePair<int, Due_OrderManDevice>> GetEnumerator()
		{
			// This enumerator belongs to the inner dictionary, so adding or removing devices while
			// iterating throws InvalidOperationException.
			return _internalList.GetEnumerator();
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		#endregion

		#region ICollection<KeyValuePair<int,Due_OrderManDevice>> Members

		/// <summary>
		/// Adds an item to the 
		///  System.Collections.Generic.ICollection&lt;T&gt;.
		/// </summary>
		/// <param name="item"></param>
		public void Add(KeyValuePair<int, Due_OrderManDevice> item)
		{
			// SortedDictionary.Add throws ArgumentException on a duplicate key before OnAdded is
			// reached, so Added fires only for keys that are new.
			_internalList.Add(item.Key, item.Value);
			OnAdded(item.Value);
		}

		/// <summary>
		/// Removes all items from the 
		///  System.Collections.Generic.ICollection&lt;T&gt;.
		/// </summary>
		public void Clear()
		{
			// The keys are copied first because Remove changes the dictionary, and changing it
			// while enumerating its Keys would throw. Removing keys one by one raises Removed for
			// each device in ascending key order. On an empty list nothing is raised.
			ICollection<int> keys = _internalList.Keys;
			List<int> tmp = new List<int>();
			foreach (int key in keys)
			{
				tmp.Add(key);
			}
			foreach (int key in tmp)
			{
				Remove(key);
			}
		}

		/// <summary>
		/// Determines whether the 
		///  System.Collections.Generic.ICollection&lt;T&gt;
		///  contains a specific value.
		/// </summary>
		/// <param name="item"></param>
		public bool Contains(KeyValuePair<int, Due_OrderManDevice> item)
		{
			// Matches only when the device is stored under the pair's key.
			Due_OrderManDevice stored;
			return _internalList.TryGetValue(item.Key, out stored) &&
				EqualityComparer<Due_OrderManDevice>.Default.Equals(stored, item.Value);
		}

		/// <summary>
		/// Copies the elements of the 
		///  System.Collections.Generic.ICollection&lt;T&gt;
		///  to an 
		///  System.Array,
		///  starting at a particular 
		///  System.Array
		///  index.
		/// </summary>
		/// <param name="array"></param>
		/// <param name="arrayIndex"></param>
		public void CopyTo(KeyValuePair<int, Due_OrderManDevice>[] array, int arrayIndex)
		{
			_internalList.CopyTo(array, arrayIndex);
		}

		/// <summary>
		/// Removes the first occurrence of a specific object from the 
		///  System.Collections.Generic.ICollection&lt;T&gt;.
		/// </summary>
		/// <param name="item"></param>
		public bool Remove(KeyValuePair<int, Due_OrderManDevice> item)
		{
			// Removes only a pair that Contains finds, so the Removed event carries the device
			// that was stored under that key.
			if (Contains(item) && _internalList.Remove(item.Key))
			{
				OnRemoved(item.Value);
				return true;
			}

			return false;
		}

		/// <summary>
		/// Richiede un risultato contenente tutte le informazioni attuali dei device (per debug).
		/// </summary>
		/// <returns>Il risultato</returns>
		public StringBuilder GetDevicesStates()
		{
			StringBuilder str = new StringBuilder();
			// Values run in ascending key order, so the XML fragments are appended in that order
			// with no separator between them.
			foreach (Due_OrderManDevice device in Values)
			{
				str.Append(device.ToXml());
			}

			return str;
		}

		/// <summary>
		/// Gets the number of elements contained in the 
		///  System.Collections.Generic.ICollection&lt;T&gt;.
		/// </summary>
		public int Count => _internalList.Count;


		/// <summary>
		/// Gets a value indicating whether the 
		///  System.Collections.Generic.ICollection&lt;T&gt;
		///  is read-only.
		/// </summary>
		public bool IsReadOnly => false;
		#endregion

		#region IDictionary<int,Due_OrderManDevice> Members

		/// <summary>
		/// Determines whether the 
		///  System.Collections.Generic.IDictionary&lt;TKey,TValue&gt;
		///  contains an element with the specified key.
		/// </summary>
		/// <param name="key"></param>
		public bool ContainsKey(int key)
		{
			return _internalList.ContainsKey(key);
		}

		/// <summary>
		/// Adds an element with the provided key and value to the 
		///  System.Collections.Generic.IDictionary&lt;TKey,TValue&gt;.
		/// </summary>
		/// <param name="key"></param>
		/// <param name="value"></param>
		public void Add(int key, Due_OrderManDevice value)
		{
			// A duplicate key throws here, so Added is raised only after a successful insert.
			_internalList.Add(key, value);
			OnAdded(value);
		}

		/// <summary>
		/// Removes the element with the specified key from the 
		///  System.Collections.Generic.IDictionary&lt;TKey,TValue&gt;.
		/// </summary>
		/// <param name="key"></param>
		public bool Remove(int key)
		{
			// The device is read before removal so that Removed can still pass it to handlers once
			// it is gone from the dictionary.
			if (ContainsKey(key))
			{
				Due_OrderManDevice device = this[key];
				if (_internalList.Remove(key))
				{
					OnRemoved(device);
				}
				return true;
			}

			return false;
		}

		/// <summary>
		/// Gets the value associated with the specified key.
		/// </summary>
		/// <param name="key"></param>
		/// <param name="value"></param>
		public bool TryGetValue(int key, out Due_OrderManDevice value)
		{
			return _internalList.TryGetValue(key, out value);
		}

		/// <summary>
		/// Gets or sets the element with the specified key.
		/// </summary>
		/// <param name="key"></param>
		public Due_OrderManDevice this[int key]
		{
			get { return _internalList[key]; }
			// The setter writes straight into the dictionary, so inserting or replacing through
			// the indexer raises neither Added nor Removed. Only Add, Remove and Clear notify.
			set { _internalList[key] = value; }
		}

		/// <summary>
		/// Gets an 
		///  System.Collections.Generic.ICollection&lt;T&gt;
		///  containing the keys of the 
		///  System.Collections.Generic.IDictionary&lt;TKey,TValue&gt;.
		/// </summary>
		public ICollection<int> Keys => _internalList.Keys;


		/// <summary>
		/// Gets an 
		///  System.Collections.Generic.ICollection&lt;T&gt;
		///  containing the values in the 
		///  System.Collections.Generic.IDictionary&lt;TKey,TValue&gt;.
		/// </summary>
		public ICollection<Due_OrderManDevice> Values => _internalList.Values;

		#endregion

	}
}
