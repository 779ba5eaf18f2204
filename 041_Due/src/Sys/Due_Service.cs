/*
 * A process-wide key/value registry, and an abstract proxy base that resolves its driven manager
 * from that registry by key. A Hashtable returns null for a missing key, so the proxy returns null
 * for an unregistered reference-type manager. An entry of the wrong type throws
 * InvalidCastException on the cast.
 */
using System.Collections;

using Due.Utils;
using log4net;

namespace Due.Sys
{
    public abstract class Due_GlobalEnvironmentManagerProxy<T> : Due_BaseManager
                                                               , Due_IGlobalEnvironmentManagerProxy<T>
                                                               , Due_IManagerProxy<T>
        where T : Due_IBaseManager
    {
        public abstract string DrivenManagerIdentificationKey { get; }


        #region Proxy implementation

        public T DrivenManager
        {
            // Nothing is cached: every read repeats the lookup, so re-registering the key changes
            // what later reads return.
            get { return FindManager(); }
        }

        protected virtual T FindManager()
        {
            return (T)Due_GlobalEnvironment.Get(DrivenManagerIdentificationKey);
        }

        #endregion
    }
    
    public static class Due_GlobalEnvironment
    {
        private static Hashtable _items = new Hashtable();

        public static T Add<T>(string key, T instance)
        {
            // Indexer assignment silently replaces an existing entry under the same key, unlike
            // Hashtable.Add, which throws.
            _items[key] = instance;
            return instance;
        }

        public static object Get(string key)
        {
            return _items[key];
        }
    }
}
