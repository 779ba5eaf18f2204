using System;
using System.Collections.Generic;
using System.Data;
using System.Xml;
using System.ComponentModel;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Xml
{
    /// <summary>
    /// This class is a base to a generic xml serializable key-based property bag class
    /// </summary>
    /// <typeparam name="T"></typeparam>
    [DataObject]
    public abstract class MITEBEX_XmlSerializablePropertyBag<K, T> : MITEBEX_XmlSerializableDeserializable, MITEBEX_IXmlSerializablePropertyBag<K, T> where T : class
    {
        #region fields

        protected SortedList<K, T> _internalList = new SortedList<K, T>();

        private bool _safeMode = true;
        private T _defaultValue = default(T);

        #endregion

        #region ctor

        public MITEBEX_XmlSerializablePropertyBag()
        {

        }

        public MITEBEX_XmlSerializablePropertyBag(bool sM, T dV)
        {
            _safeMode = sM;
            _defaultValue = dV;
        }

        #endregion

        #region abstract methods

        protected abstract KeyValuePair<K, T> GetNewKVPInstance();

        #endregion

        #region properties

        public bool SafeMode
        {
            get { return _safeMode; }
            set { _safeMode = value; }
        }

        public T DefaultValue
        {
            get { return _defaultValue; }
            set { _defaultValue = value; }
        }

        #endregion

        #region fenreTix xml serializable /deserializable implementation

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);

            foreach (KeyValuePair<K, T> kvp in this._internalList)
            {
                this.SerializationProcessor.SerializeIntoXmlNode(parentNode, kvp, this.GetInnerElementTagName(), MITEBEX_TypeSerializationMode.FullNode);
            }
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            _internalList.Clear();

            if (nodo == null)
            {
                throw new MITEBEX_ArgumentNullException(568, "nodo", "Unable to deserialize because the given xml node is null");
            }

            {
                KeyValuePair<K, T> kvp;
                for (int i = 0; i < nodo.ChildNodes.Count; i++)
                {
                    kvp = this.SerializationProcessor.FromXmlNode<KeyValuePair<K, T>>(nodo.ChildNodes[i], this.GetNewKVPInstance());

                    _internalList.Add(kvp.Key, kvp.Value);
                }
            }
        }

        public virtual string GetInnerElementTagName()
        {
            return "property";
        }

        #endregion

        #region IDictionary<K,T> members

        public void Add(K key, T value)
        {
            CheckItemValue(key, value);
            _internalList.Add(key, value);
            OnAdd(new KeyValuePair<K, T>(key, value));
        }

        public bool ContainsKey(K key)
        {
            if (key == null)
            {
                return false;
            }
            return _internalList.ContainsKey(key);
        }

        public ICollection<K> Keys
        {
            get { return _internalList.Keys; }
        }

        public bool Remove(K key)
        {
            T value;
            _internalList.TryGetValue(key, out value);
            bool removed = _internalList.Remove(key);
            if (removed)
            {
                OnRemove(new KeyValuePair<K, T>(key, value));
            }
            return removed;
        }

        public bool TryGetValue(K key, out T value)
        {
            return _internalList.TryGetValue(key, out value);
        }

        public ICollection<T> Values
        {
            get { return _internalList.Values; }
        }

        public T this[K key]
        {
            get
            {
                if (_safeMode)
                {
                    if (!_internalList.ContainsKey(key))
                    {
                        return _defaultValue;
                    }
                    return _internalList[key];
                }
                return _internalList[key];
            }
            set
            {
                CheckItemValue(key, value);
                if (!_internalList.ContainsKey(key))
                {
                    _internalList[key] = value;
                    OnAdd(new KeyValuePair<K, T>(key, value));
                    return;
                }
                _internalList[key] = value;
                OnChange();
            }
        }

        /// <summary>
        /// Sets the value of the given key, adding it if it doesn't exist
        /// </summary>
        /// <returns>True if the key already existed, false if it was added</returns>
        public bool SetValue(K key, T value)
        {
            if (ContainsKey(key))
            {
                this[key] = value;
                return true;
            }
            Add(key, value);
            return false;
        }

        public void Add(KeyValuePair<K, T> item)
        {
            CheckItemValue(item);
            ((ICollection<KeyValuePair<K, T>>)_internalList).Add(item);
            OnAdd(item);
        }

        public void Add(IEnumerable<KeyValuePair<K, T>> items)
        {
            foreach (KeyValuePair<K, T> item in items)
            {
                Add(item);
            }
        }

        public void Clear()
        {
            _internalList.Clear();
            OnClear();
        }

        public bool Contains(KeyValuePair<K, T> item)
        {
            return ((ICollection<KeyValuePair<K, T>>)_internalList).Contains(item);
        }

        public void CopyTo(KeyValuePair<K, T>[] array, int arrayIndex)
        {
            ((ICollection<KeyValuePair<K, T>>)_internalList).CopyTo(array, arrayIndex);
        }

        public int Count
        {
            get { return _internalList.Count; }
        }

        public bool IsReadOnly
        {
            get { return ((ICollection<KeyValuePair<K, T>>)_internalList).IsReadOnly; }
        }

        public bool Remove(KeyValuePair<K, T> item)
        {
            bool removed = ((ICollection<KeyValuePair<K, T>>)_internalList).Remove(item);
            if (removed)
            {
                OnRemove(item);
            }
            return removed;
        }

        public IEnumerator<KeyValuePair<K, T>> GetEnumerator()
        {
            return _internalList.GetEnumerator();
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return ((System.Collections.IEnumerable)_internalList).GetEnumerator();
        }

        #endregion

        #region ToString

        public override string ToString()
        {
            return "Xml Serializable property bag: " + _internalList.Count + " elements";
        }

        public string ToString(MITEBEX_Utils.MITEBEX_ParameterValuePairStyle style)
        {
            string ret = string.Empty;

            foreach (KeyValuePair<K, T> kvp in _internalList)
            {
                ret += MITEBEX_Utils.GetSimpleParameterValue(MITEBEX_Utils.SafeCastToString(kvp.Key), kvp.Value, 0, false, true, style);
            }

            return ret;
        }

        #endregion

        #region events

        protected void OnAdd(KeyValuePair<K, T> item)
        {
            if (Added != null)
            {
                Added(this, new MITEBEX_EventArgs<KeyValuePair<K, T>>(item));
            }
            OnChange();
        }

        protected void OnRemove(KeyValuePair<K, T> item)
        {
            if (Removed != null)
            {
                Removed(this, new MITEBEX_EventArgs<KeyValuePair<K, T>>(item));
            }
            OnChange();
        }

        protected void OnClear()
        {
            if (Cleared != null)
            {
                Cleared(this, new MITEBEX_EventArgs<KeyValuePair<K, T>>());
            }
            OnChange();
        }

        protected void OnChange()
        {
            if (Changed != null)
            {
                Changed(this, new MITEBEX_EventArgs<KeyValuePair<K, T>>());
            }
        }

        /// <summary>
        /// Fired as the items is added
        /// </summary>
        public event EventHandler<MITEBEX_EventArgs<KeyValuePair<K, T>>> Added;

        /// <summary>
        /// Fired as the item is removed
        /// </summary>
        public event EventHandler<MITEBEX_EventArgs<KeyValuePair<K, T>>> Removed;

        /// <summary>
        /// Fired as the collection is cleared
        /// </summary>
        public event EventHandler<MITEBEX_EventArgs<KeyValuePair<K, T>>> Cleared;

        /// <summary>
        /// Fired as the collection has changed in any way
        /// </summary>
        public event EventHandler<MITEBEX_EventArgs<KeyValuePair<K, T>>> Changed;

        #endregion

        #region add method to add kvp from another MITEBEX_XmlSerializablePropertyBag

        /// <summary>
        /// Add kvp from another bag
        /// </summary>
        /// <param name="srcBag">The source bag</param>
        public void Add(MITEBEX_IXmlSerializablePropertyBag<T> srcBag)
        {
            K convertedKey;
            T item;
            KeyValuePair<K, T> kvp;

            foreach(KeyValuePair<string, T> srcItem in srcBag)
            {
                //Key and value from source bag
                convertedKey = (K)Convert.ChangeType(srcItem.Key, typeof(K));
                item = srcItem.Value;

                //search if the key already exists
                if(this.ContainsKey(convertedKey))
                {
                    //Update the value
                    this[convertedKey] = item;
                }
                else
                {
                    //Construct the kvp and add it to this collcetion
                    kvp = new KeyValuePair<K, T>(convertedKey, item);
                    this.Add(kvp);
                }
            }
        }                 
       
        #endregion

        #region Array generation methods

        public KeyValuePair<K, T>[] ToArray()
        {
            List<KeyValuePair<K, T>> arr = new List<KeyValuePair<K, T>>();

            foreach (KeyValuePair<K, T> kvp in this._internalList)
            {
                arr.Add(kvp);
            }

            return arr.ToArray();
        }

        /// <summary>
        /// Method to obtain an array of elements of this collection
        /// </summary>        
        /// <returns>A T[] array</returns>
        public T[] ToValuesArray()
        {
            List<T> arr = new List<T>();

            foreach(KeyValuePair<K,T> kvp in this._internalList)
            {
                arr.Add(kvp.Value);
            }            

            return arr.ToArray();        
        }

         /// <summary>
        /// Method to obtain a dataset filled with the current values
        /// </summary>       
        /// <returns>A dataset filled with the current values</returns>            
        [DataObjectMethod(DataObjectMethodType.Select, true)]
        public DataSet ToValuesDataSet()
        {
            T[] list     = new T[this.Count];
            
            //simple for cycle to copy the values of this object
            //inside a simple array of the same type of the values
            int i = 0;
            foreach(KeyValuePair<K,T> kvp in this)
            {
                list[i] = kvp.Value;
                i++;
            }
            
            //constructs the adapter
            MITEBEX_DataAdapter adapter = new MITEBEX_DataAdapter();

            //calls the adapter to obtain a dataset from the array
            return adapter.GetDataSet<T>(list);
        }

        /// <summary>
        /// Method to obtain a dataset filled with the keys of this bag
        /// </summary>        
        /// <returns>A dataset filled with the keys values</returns>            
        [DataObjectMethod(DataObjectMethodType.Select, false)]
        public DataSet ToKeysDataSet()
        {
            K[] list = new K[this.Count];

            //simple for cycle to copy the keys of this object
            //inside a simple array of the same type of the keys
            int i = 0;
            foreach (KeyValuePair<K, T> kvp in this)
            {
                list[i] = kvp.Key;
                i++;
            }

            //constructs the adapter
            MITEBEX_DataAdapter adapter = new MITEBEX_DataAdapter();

            //calls the adapter to obtain a dataset from the array
            return adapter.GetDataSet<K>(list);
        }

         /// <summary>
        /// Method to obtain an array of keys of this collection
        /// </summary>        
        /// <returns>A K[] array</returns>
        public K[] ToKeysArray()
        {
            List<K> arr = new List<K>();

            foreach(KeyValuePair<K,T> kvp in this._internalList)
            {
                arr.Add(kvp.Key);
            }            

            return arr.ToArray();        
        }

        #endregion 

        #region item checking method

        /// <summary>
        /// Method used to ensure that all the elements of this collections are valid
        /// </summary>
        /// <exception cref="MITEBEX_ArgumentException">If the items doesn't pass the check</exception>
        protected void CheckAllItems()
        {
            //Here we simply invoke the checking of the items invoking CheckItemValue using the current element
            foreach (KeyValuePair<K, T> kvp in this)
            {
                //Check the key item we are about to add
                CheckItemValue(kvp);
            }
        }

        /// <summary>
        /// Method used to ensure that the item to add are valid
        /// </summary>
        /// <param name="item">The item to add</param>
        /// <exception cref="MITEBEX_ArgumentException">If the item doesn't pass the check</exception>
        protected virtual void CheckItemValue(KeyValuePair<K, T> item)
        {
            //here we simply calls the overloaded method using the individual pieces of the kvp
            CheckItemValue(item.Key, item.Value);
        }

        /// <summary>
        /// Method used to ensure that the item to add are valid
        /// </summary>
        /// <param name="k">The key of the item to add</param>
        /// <param name="val">The value of the item to add</param>
        /// <exception cref="MITEBEX_ArgumentException">If the item doesn't pass the check</exception>
        protected virtual void CheckItemValue(K k, T val)
        {
            //performs the checks on the item
            if (k == null)
            {
                throw new MITEBEX_ArgumentNullException(569, "k", "Cannot use a null key");
            }
            if (!this.AllowNullItems())
            {
                if (object.Equals(val, default(T)))
                {
                    throw new MITEBEX_ArgumentNullException(570, "val", "Cannot use a null item");
                }
            }
            if (val != null)
            {
                if (this.CheckItemsValidityByReflectionInspection())
                {
                    if (MITEBEX_UtilsReflection.IsInstanceDerivedFromType(val, typeof(MITEBEX_IValid)))
                    {
                        if (!((MITEBEX_IValid)(object)val).IsValid)
                        {
                            throw new MITEBEX_ArgumentException(571, "Validity check failed. This list implementation requires that all the items that implements the MITEBEX_IValid interface are checked against their IsValid property, and the current object returned false");
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Used to tell if this list implementation accepts null items
        /// </summary>
        /// <returns>True if it allows null items, false otherwise</returns>
        public virtual bool AllowNullItems()
        {
            return false;
        }

        /// <summary>
        /// Used to tell if this list implementation allow the check of the items that implements the MITEBEX_IValid
        /// interface (together with the IsValid property) when items are added or set
        /// </summary> 
        /// <returns>True if it is enabled</returns>
        public virtual bool CheckItemsValidityByReflectionInspection()
        {
            return false;
        }

        #endregion

        #region search and initialization

        public virtual KeyValuePair<K, T>[] FindAsArrayBySearchString(string searchString, MITEBEX_IIdentityProfile identity)
        {
            List<KeyValuePair<K, T>> ret = new List<KeyValuePair<K, T>>();
            string sK;
            string sV;

            foreach (KeyValuePair<K, T> kvp in _internalList)
            {
                sK = MITEBEX_Utils.SafeCastToString(kvp.Key);
                sV = MITEBEX_Utils.SafeCastToString(kvp.Value);

                if (sK.Contains(searchString) || sV.Contains(searchString))
                {
                    ret.Add(kvp);
                }
            }

            return ret.ToArray();
        }

        /// <summary>
        /// Sample implementation of the FindAsDataSet method
        /// </summary>        
        /// <returns>Generates a dataset filled as much with the index, and the values</returns>
        public DataSet FindAsDataSet(MITEBEX_IIdentityProfile identity)
        {                                   
            return this.FindAsDataSetBySearchString(string.Empty, identity);
        }

        public DataSet FindAsDataSetBySearchString(string searchString, MITEBEX_IIdentityProfile identity)
        {
            //casts the searchString            
            string sS = MITEBEX_Utils.SafeCastToString(searchString);

            //obtains the array
            KeyValuePair<K, T>[] kvpArr = this.FindAsArrayBySearchString(sS, identity);

            //obtains the dataset
            MITEBEX_DataAdapter adapter = new MITEBEX_DataAdapter();
            DataSet ds = adapter.GetDataSet<K, T>(kvpArr);

            //returns the dataset
            return ds;
        }

        public void Initialize(MITEBEX_IXmlSerializablePropertyBag<T> value, MITEBEX_IIdentityProfile identity)
        {
            if(value == null)
            {
                throw new MITEBEX_ArgumentNullException(572, "value", "Cannot initialize from a null property bag");
            }

            this.Clear();
            this.Add(value);
            this.SafeMode = value.SafeMode;
            this.DefaultValue = value.DefaultValue;
        }

        #endregion 
    }

    /// <summary>
    /// This class is a generic xml serializable key-based property bag class
    /// </summary>
    /// <typeparam name="T"></typeparam>
    [DataObject]
    public abstract class MITEBEX_XmlSerializablePropertyBag<T> : MITEBEX_XmlSerializablePropertyBag<string, T>, MITEBEX_IXmlSerializablePropertyBag<T> where T : class
    {
        public MITEBEX_XmlSerializablePropertyBag()
        {

        }

        public MITEBEX_XmlSerializablePropertyBag(bool sM, T dV)
            : base(sM, dV)
        {

        }

        public MITEBEX_XmlSerializablePropertyBag(string key, T value)
        {
            Add(key, value);
        }
    }
}
