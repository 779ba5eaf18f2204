using System;
using System.Collections.Generic;
using System.Linq;

namespace Due.Sys
{
    /// <summary>
    /// Base of the factories keeping a set of <typeparamref name="TValue"/> instances by <typeparamref name="TKey"/>
    /// </summary>
    public abstract class Due_GenericAbstractFactory<TKey, TValue>
    {
        private readonly Dictionary<TKey, TValue> _instancesCache = new Dictionary<TKey, TValue>();

        protected Due_GenericAbstractFactory()
        {
        }

        /// <summary>
        /// Gets the instances by key
        /// </summary>
        protected Dictionary<TKey, TValue> InstancesCache
        {
            get { return _instancesCache; }
        }

        /// <summary>
        /// Gets every instance kept
        /// </summary>
        public List<TValue> GetValues()
        {
            return InstancesCache.Values.ToList();
        }

        /// <summary>
        /// Gets the instances whose key/value pair satisfies the given filter
        /// </summary>
        public List<TValue> GetValues(Func<KeyValuePair<TKey, TValue>, bool> filter)
        {
            if (filter == null) throw new ArgumentNullException("filter", "Cannot filter the instances with a null filter");
            return InstancesCache.Where(filter).Select(p => p.Value).ToList();
        }
    }
}
