/*
 * Builds instances of the base factory's supported types, choosing one by a key equal to the
 * type's full name, and can keep them in the base factory's instance cache. GetItemInstanceByKey
 * first checks the cache, then scans SupportedTypes and calls the public parameterless
 * constructor. It passes the new object to InstanceAllocated and then caches it. FillCache runs
 * that lookup for every supported type.
 */
using System;
using Due.Utils;
using FenreTix.Classes.Utils;

namespace Due.Sys
{
    public abstract class Due_SimpleFactory<T> : Due_AbstractFactory<T> where  T : class
    {
        #region DELEGATES

        public delegate void Due_ItemInitializationHandler(T itemInstance);

        #endregion

        #region EVENTS

        /// <summary>
        /// This is a public delegate field rather than an event, so callers may also assign it or
        /// invoke it directly. It is called with each newly constructed instance before that
        /// instance goes into the cache.
        /// </summary>
        public Due_ItemInitializationHandler InstanceAllocated;

        #endregion

        #region OPEARTIONS
            
        public Due_SimpleFactory() : base() { }

        public T GetItemInstanceByKey(string key)
        {
            return GetItemInstanceByKey(key, this.UsesCache);
        }

        public T GetItemInstanceByKey(string key, bool usesCache)
        {
            if (!Due_StringUtils.HasContent(key))
                throw new ArgumentException(string.Format("Cannot get a '{0}' given a null or empty key", typeof(T).FullName), "key");

            // prima cerco nella cache
            if(usesCache && this.InstancesCache.ContainsKey(key))
                return this.InstancesCache[key];

            // poi scorro le possibilità

            foreach (Type type in this.SupportedTypes)
            {
                // Keys must match Type.FullName exactly and case-sensitively, so a type Ns.Foo
                // needs the key "Ns.Foo". When no type matches, the method returns null.
                if (type.FullName == key)
                {
                    // la costruisco
                    System.Reflection.ConstructorInfo ci = type.GetConstructor(new Type[0]);
                    if (ci == null)
                        throw new InvalidOperationException(string.Format("Unable to load the '{0}' with key '{1}'. Suitable constructor not found", typeof(T).FullName, key));

                    T retVal = (T)ci.Invoke(new object[0]);

                    // azione aggiuntiva dopo l'allocazione
                    OnNewInstanceCreated(retVal);

                    if (usesCache)
                        this.InstancesCache[key] = retVal;

                    return retVal;
                }
            }

            // non l'ho trovata
            return default(T);
        }

        private void OnNewInstanceCreated(T template)
        {
            // delego la personalizzazione al chiamante
            if (InstanceAllocated != null)
                InstanceAllocated(template);
        }

        /// <summary>
        /// Sets UsesCache to true and leaves it set, so later single-argument lookups also use the
        /// cache. Without clearing first, keys already cached are not rebuilt and do not fire
        /// InstanceAllocated again.
        /// </summary>
        public void FillCache(bool clearBeforeFill)
        {
            if (clearBeforeFill)
                // svuoto la cache
                base.InstancesCache.Clear();

            // attivo la cache per questo giro
            UsesCache = true;

            // scorro le possibilità e chiamo
            foreach (Type type in this.SupportedTypes)
                GetItemInstanceByKey(type.FullName);
        }

        #endregion
    }
}
