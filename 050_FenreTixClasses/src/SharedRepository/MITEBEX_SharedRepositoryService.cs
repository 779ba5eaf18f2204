/*
 * A service that holds named objects in a dictionary. Callers store an object with Push and take
 * it out once with Pop, which removes the entry. Push, Pop and GetKeys each lock the dictionary
 * itself, so their reads and writes are serialised against one another.
 */
using System.Collections.Generic;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.SharedRepository
{
    public class MITEBEX_SharedRepositoryService : MITEBEX_Service
    {
        private Dictionary<string, object> _objectsList = new Dictionary<string, object>();
        public MITEBEX_SharedRepositoryService(MITEBEX_IService o)
            : base(o)
        {
        }

        /// <summary>
        /// Returns a snapshot copied under the lock; a later Push or Pop does not change the array,
        /// and an empty repository gives a zero-length array.
        /// </summary>
        public string[] GetKeys()
        {
            string[] keys = null;
            lock (_objectsList)
            {
                keys = new string[_objectsList.Count];
                int i = 0;
                foreach (KeyValuePair<string, object> pair in _objectsList)
                {
                    keys[i] = pair.Key;
                    i++;
                }
            }

            return keys;
        }
        
        public void Push(string key, object o)
        {
            if (MITEBEX_Utils.HasReadableContent(key) == false)
                throw new MITEBEX_ArgumentException(660, "The given key is not valid ");

            if (o == null)
                throw new MITEBEX_ArgumentException(661, "Cannot store a null Object reference");

            lock (_objectsList)
            {
                // Dictionary.Add throws ArgumentException for a key that is already present, so a
                // key has to be popped before it can be pushed again.
                _objectsList.Add(key, o);
            }
        }

        public object Pop(string key)
        {
            if (MITEBEX_Utils.HasReadableContent(key) == false)
                throw new MITEBEX_ArgumentException(662, "The given key is not valid ");

            object o = null;
            lock (_objectsList)
            {
                // The existence check, read and removal happen under one lock. If two callers pop
                // the same key, only one gets the object and the other gets this exception.
                if (_objectsList.ContainsKey(key) == false)
                    throw new MITEBEX_ArgumentException(663, string.Format("The given key '{0}' doesn't exists in the repository", key));

                o = _objectsList[key];
                _objectsList.Remove(key);
            }
            return o;
        }

        /// <summary>
        /// Reports the current count, for example "Shared Repository SubSystem: 3 objects stored".
        /// </summary>
        public override string Name { get { return string.Format("Shared Repository SubSystem: {0} objects stored", _objectsList.Count); } }
    }
}
