// Stands in for the interop assembly of the Visual Basic for Applications runtime (VBA): the Collection coclass,
// its interface _Collection, and CollectionClass, a managed collection doing the VBA collection's work (1-based
// items, optional string keys, insertion before/after an item, enumeration in order).
namespace VBA
{
    using System;
    using System.Collections;
    using System.Collections.Generic;

    public interface _Collection : IEnumerable
    {
        object Item(ref object Index);
        void Add(ref object Item, ref object Key, ref object Before, ref object After);
        int Count();
        void Remove(ref object Index);
    }

    public interface Collection : _Collection
    {
    }

    public class CollectionClass : Collection
    {
        private readonly List<object> _items = new List<object>();
        private readonly List<string> _keys = new List<string>();

        public object Item(ref object Index)
        {
            return _items[IndexOf(Index)];
        }

        public void Add(ref object Item, ref object Key, ref object Before, ref object After)
        {
            string key = IsMissing(Key) ? null : Convert.ToString(Key);
            if (key != null && FindKey(key) >= 0)
                throw new ArgumentException("Key is already associated with an element of this collection");
            int at = _items.Count;
            if (!IsMissing(Before)) at = IndexOf(Before);
            else if (!IsMissing(After)) at = IndexOf(After) + 1;
            _items.Insert(at, Item);
            _keys.Insert(at, key);
        }

        // Add(item) and Add(item, key), as VB code calls the collection with its optional arguments left out.
        public void Add(object Item, object Key = null)
        {
            object before = null, after = null;
            Add(ref Item, ref Key, ref before, ref after);
        }

        public int Count()
        {
            return _items.Count;
        }

        public void Remove(ref object Index)
        {
            int i = IndexOf(Index);
            _items.RemoveAt(i);
            _keys.RemoveAt(i);
        }

        public IEnumerator GetEnumerator()
        {
            return _items.ToArray().GetEnumerator();
        }

        private static bool IsMissing(object value)
        {
            return value == null || value is System.Reflection.Missing;
        }

        private int FindKey(string key)
        {
            return _keys.FindIndex(k => k != null && string.Equals(k, key, StringComparison.OrdinalIgnoreCase));
        }

        // A number is the item's 1-based position, a string its key.
        private int IndexOf(object index)
        {
            if (index is string)
            {
                int i = FindKey((string)index);
                if (i < 0) throw new ArgumentException("Invalid procedure call or argument");
                return i;
            }
            int position = Convert.ToInt32(index);
            if (position < 1 || position > _items.Count) throw new IndexOutOfRangeException("Subscript out of range");
            return position - 1;
        }
    }
}
