/*
 * Least-recently-used cache that pairs a dictionary from key to node with a doubly linked list
 * ordered from most recently used at the head to least recently used at the tail. The dictionary
 * gives direct access to a key's node, and PromoteOrInsertNode moves that node to the head
 * whenever the indexer or TryGetValue touches it. Add evicts the tail entry once Count has reached
 * MaxSize, then puts the new node at the head. _count, the dictionary and the list are changed
 * together by Add, by eviction and by Clear.
 */
using System;
using System.Collections.Generic;

namespace FenreTix.Classes.MetaData
{
    /// <summary>
    /// A least-recently used (LRU) cache.
    /// </summary>
    public class MITEBEX_Cache<TKey, TValue>
    {
        /// <summary>
        /// 1 &lt;&lt; 10 is 1024, the starting capacity given to the dictionary when none is passed
        /// in.
        /// </summary>
        private const int _defaultInitialCapacity = 1 << 10;
        /// <summary>
        /// With this default the constructors without a maxSize allow up to Int32.MaxValue entries
        /// before any eviction.
        /// </summary>
        private const int _defaultMaxSize = Int32.MaxValue;

        private int _count = 0;
        private int _maxSize;
        /// <summary>
        /// When the cache is empty both are null, and a single entry is both head and tail.
        /// </summary>
        private MITEBEX_CacheNode<TKey, TValue> _head, _tail;
        /// <summary>
        /// Lets a node be found without walking the list, so it can be unlinked and moved to the
        /// head directly.
        /// </summary>
        private IDictionary<TKey, MITEBEX_CacheNode<TKey, TValue>> _hashtable;

        #region Constructors
        public MITEBEX_Cache()
            : this(_defaultMaxSize, _defaultInitialCapacity)
        {
        }

        public MITEBEX_Cache(int maxSize)
            : this(maxSize, _defaultInitialCapacity)
        {
        }

        public MITEBEX_Cache(int maxSize, int initialCapacity)
        {
            // Goes through the setter, so a maxSize below 1 throws ArgumentOutOfRangeException
            // before the dictionary is created.
            MaxSize = maxSize;
            _hashtable = new Dictionary<TKey, MITEBEX_CacheNode<TKey, TValue>>(initialCapacity);
        }
        #endregion

        public int MaxSize
        {
            get { return _maxSize; }
            set
            {
                if (value < 1)
                    throw new ArgumentOutOfRangeException("value", "MaxSize must be at least 1");

                _maxSize = value;
            }
        }

        public int Count
        {
            get { return _count; }
        }

        public TValue this[TKey key]
        {
            get
            {
                // A missing key makes the dictionary indexer throw KeyNotFoundException; a hit
                // counts as a use and moves the entry to the head.
                MITEBEX_CacheNode<TKey, TValue> node = _hashtable[key];
                PromoteOrInsertNode(node);
                return node.Value;
            }
            set
            {
                // The setter only replaces the value of a key that is already cached and never
                // adds one; a missing key throws, so use Add for new keys.
                MITEBEX_CacheNode<TKey, TValue> node = _hashtable[key];
                PromoteOrInsertNode(node);
                node.Value = value;
            }
        }

        public bool IsFull
        {
            get { return _count == _maxSize; }
        }

        public void Add(TKey key, TValue value)
        {
            // Eviction drops the tail, the least recently used entry. Example with MaxSize 2: Add
            // A, Add B gives B,A; reading A gives A,B; Add C then evicts B and leaves C,A.
            if (IsFull)
            {
                _hashtable.Remove(_tail.Key);
                _tail = _tail.Previous;

                // With MaxSize 1 the evicted tail has no previous node, so the list becomes empty
                // and the head has to be cleared as well.
                if (_tail != null)
                    _tail.Next = null;
                else
                    _head = null;

                --_count;
            }

            MITEBEX_CacheNode<TKey, TValue> node = new MITEBEX_CacheNode<TKey, TValue>(key, value);
            // A new node has no links yet, so PromoteOrInsertNode simply puts it in front of the
            // current head, or makes it the only node when the list is empty.
            PromoteOrInsertNode(node);
            _hashtable.Add(key, node);

            ++_count;
        }

        public bool TryGetValue(TKey key, out TValue value)
        {
            MITEBEX_CacheNode<TKey, TValue> node;

            // Only a hit changes the order; a miss leaves the list untouched and returns
            // default(TValue).
            if (_hashtable.TryGetValue(key, out node))
            {
                PromoteOrInsertNode(node);
                value = node.Value;

                return true;
            }

            value = default(TValue);

            return false;
        }

        public bool ContainsKey(TKey key)
        {
            // Checking for a key does not promote it, so it does not change which entry is evicted
            // next.
            return _hashtable.ContainsKey(key);
        }

        public void Clear()
        {
            if (_hashtable == null)
                _hashtable = new Dictionary<TKey, MITEBEX_CacheNode<TKey, TValue>>();
            else
                _hashtable.Clear();

            _head = null;
            _tail = null;
            _count = 0;
        }

        /// <summary>
        /// Makes the node the head. It unlinks the node from its neighbours, moving the tail back
        /// first when the node is the tail, and then links it in front of the old head. For a new
        /// node both links are null, so the unlink steps do nothing.
        /// </summary>
        private void PromoteOrInsertNode(MITEBEX_CacheNode<TKey, TValue> node)
        {
            if (_head == null)
            {
                _head = _tail = node;
                
                return;
            }

            if (node == _head)
                return;

            // Must happen before the links are rewired, while node.Previous still points at the
            // node that becomes the new tail.
            if (node == _tail)
                _tail = node.Previous;

            if (node.Previous != null)
                node.Previous.Next = node.Next;

            if (node.Next != null)
                node.Next.Previous = node.Previous;

            node.Previous = null;
            node.Next = _head;
            _head.Previous = node;
            
            _head = node;
        }
    }

    /// <summary>
    /// A list node keeps its own key so that eviction, which starts from the tail, can remove the
    /// matching dictionary entry.
    /// </summary>
    internal class MITEBEX_CacheNode<K, V>
    {
        private MITEBEX_CacheNode<K,V> _next;
        private MITEBEX_CacheNode<K, V> _prevoius;
        private K _key;
        private V _value;

        public MITEBEX_CacheNode<K,V> Next
        {
            get { return _next; }
            set { _next = value; }
        }

        public MITEBEX_CacheNode<K, V> Previous
        {
            get { return _prevoius; }
            set { _prevoius = value; }
        }

        public K Key
        {
            get { return _key; }
            set { _key = value; }
        }

        public V Value
        {
            get { return _value; }
            set { _value = value; }
        }

        public MITEBEX_CacheNode(K key, V value)
        {
            _key = key;
            _value = value;
        }
    }
}
