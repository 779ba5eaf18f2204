using System;
using System.Collections.Generic;

namespace Due.Sys
{
    /// <summary>
    /// Base of the factories building instances of <typeparamref name="T"/> out of a set of supported types
    /// </summary>
    public abstract class Due_AbstractFactory<T> where T : class
    {
        private readonly Dictionary<string, T> _instancesCache = new Dictionary<string, T>();

        protected Due_AbstractFactory()
        {
        }

        /// <summary>
        /// Gets the types this factory can build
        /// </summary>
        public abstract List<Type> SupportedTypes { get; }

        /// <summary>
        /// Gets or sets whether the built instances are kept by key
        /// </summary>
        public bool UsesCache { get; set; }

        /// <summary>
        /// Gets the built instances by key
        /// </summary>
        protected Dictionary<string, T> InstancesCache
        {
            get { return _instancesCache; }
        }
    }
}
