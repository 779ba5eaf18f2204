using System;
using System.Collections.Generic;

using Due.Utils;

namespace Due.Sys
{
    /// <summary>
    /// The Due_ManagersPool
    /// </summary>
    public static class Due_ManagersPool
    {
        /// <summary>
        /// Add a new manager
        /// </summary>
        /// <typeparam name="T">The type of the manager</typeparam>
        /// <param name="managerInstance">The manager instance to add</param>
        /// <returns>The manager instance</returns>
        public static T AddManager<T>(T managerInstance) where T : Due_IBaseManager { return (T)(object)AddManager((Due_IBaseManager)managerInstance); }

        /// <summary>
        /// Add a new manager
        /// </summary>
        /// <typeparam name="T">The type of the manager</typeparam>
        /// <param name="managerInstance">The manager instance to add</param>
        /// <param name="behaviourOnInsert">The behaviour to apply when the manager has already been added given the same key</param>
        /// <returns>The manager instance held by the pool</returns>
        public static T AddManager<T>(T managerInstance, Due_ManagersPoolBehaviourOnInsert behaviourOnInsert) where T : Due_IBaseManager
        {
            if (managerInstance == null)
            {
                throw new ArgumentNullException("managerInstance", "Cannot add a null manager instance");
            }

            if (ContainsManager(managerInstance.Key))
            {
                Due_IBaseManager alreadyExistingManager = _managers[managerInstance.Key];
                if (alreadyExistingManager != (object)managerInstance)
                {
                    switch (behaviourOnInsert)
                    {
                        case Due_ManagersPoolBehaviourOnInsert.IgnoreAndDontAdd:
                            return (T)(object)alreadyExistingManager;
                        case Due_ManagersPoolBehaviourOnInsert.Overwrite:
                            RemoveManager(managerInstance);
                            return AddManager<T>(managerInstance);
                        case Due_ManagersPoolBehaviourOnInsert.Error:
                            throw new ArgumentException(String.Format("Cannot add the  manager '{0}' with the key '{1}', since the manager '{2}' has already been mapped with the same key", managerInstance, managerInstance.Key, alreadyExistingManager), "managerInstance");
                        default: throw new InvalidOperationException("Unsupported behaviour " + behaviourOnInsert);
                    }
                }
                else
                {
                    return managerInstance;
                }
            }
            else
            {
                return (T)(object)AddManager((Due_IBaseManager)managerInstance);
            }
        }

        /// <summary>
        /// Add a new manager
        /// </summary>
        /// <param name="managerInstance">The manager instance</param>
        /// <returns>The manager instance</returns>
        public static Due_IBaseManager AddManager(Due_IBaseManager managerInstance)
        {
            if (managerInstance == null)
            {
                throw new ArgumentNullException("managerInstance", "Cannot add a null manager instance");
            }

            AddManager(managerInstance.Key, managerInstance);
            return managerInstance;
        }

        /// <summary>
        /// Add a new manager
        /// </summary>
        /// <param name="managerKey">The manager key</param>
        /// <param name="managerInstance">The manager instance</param>
        /// <returns>The manager instance</returns>
        public static Due_IBaseManager AddManager(string managerKey, Due_IBaseManager managerInstance)
        {
            if (!Due_StringUtils.HasContent(managerKey))
            {
                throw new ArgumentException("Cannot add a manager instance given an invalid key", "managerKey");
            }

            if (managerInstance == null)
            {
                throw new ArgumentNullException("managerInstance", "Cannot add a null manager instance");
            }

            if (_managers.ContainsKey(managerKey))
            {
                Due_IBaseManager alreadyExistingManager = _managers[managerKey];
                if (alreadyExistingManager != managerInstance)
                {
                    throw new ArgumentException(String.Format("Cannot add the  manager '{0}' with the key '{1}', since the manager '{2}' has already been mapped with the same key", managerInstance, managerKey, alreadyExistingManager), "managerKey");
                }
            }

            CheckPoolability(managerInstance);

            _managers[managerKey] = managerInstance;
            return managerInstance;

        }

        /// <summary>
        /// Checks whether the given manager instance can be added to the pool
        /// </summary>
        /// <param name="managerInstance">The manager instance</param>
        /// <exception cref="ArgumentException">If the manager instance is not poolable</exception>.
        public static void CheckPoolability(Due_IBaseManager managerInstance)
        {
            if (!IsPoolable(managerInstance))
            {
                throw new ArgumentException(String.Format("Cannot add the manager '{0}', since the type {1} is not poolable", managerInstance, managerInstance.GetType()), "managerInstance");
            }
        }

        /// <summary>
        /// Checks whether the given manager instance can be added to the pool
        /// </summary>
        /// <param name="managerInstance">The manager instance</param>
        /// <returns><c>true</c> if the type is poolable, <c>false</c> otherwise.</returns>
        public static bool IsPoolable(Due_IBaseManager managerInstance)
        {
            if (managerInstance == null)
            {
                return false;
            }
            object[] attributesInstances = managerInstance.GetType().GetCustomAttributes(typeof(Due_ManagerPoolabilityAttribute), true);
            if (attributesInstances != null && attributesInstances.Length > 0)
            {
                Due_ManagerPoolabilityAttribute poolabilityAttribute = attributesInstances[0] as Due_ManagerPoolabilityAttribute;
                return poolabilityAttribute.IsPoolable;
            }
            return true;
        }

        /// <summary>
        /// Gets a manager by its key
        /// </summary>
        /// <typeparam name="T">The type of the manager</typeparam>
        /// <param name="managerKey">The manager key</param>
        /// <returns>The manager instance if it has been found</returns>
        public static T GetManager<T>(string managerKey) where T : Due_IBaseManager
        {
            if (!Due_StringUtils.HasContent(managerKey))
            {
                throw new ArgumentException("Cannot get a manager instance given an invalid key", "managerKey");
            }
            return (T)(object)GetManager(managerKey);
        }

        /// <summary>
        /// Gets a manager by its key
        /// </summary>
        /// <param name="managerKey">The manager key</param>
        /// <returns>The manager instance if it has been found</returns>
        public static Due_IBaseManager GetManager(string managerKey)
        {
            if (!Due_StringUtils.HasContent(managerKey))
            {
                throw new ArgumentException("Cannot get a manager instance given an invalid key", "managerKey");
            }

            return _managers[managerKey];
        }

        /// <summary>
        /// Gets a manager by its key if it has been found, otherwise returns the provided default one
        /// </summary>
        /// <param name="managerKey">The manager key</param>
        /// <param name="defaultManager">The default manager</param>
        /// <returns>The manager instance</returns>
        public static Due_IBaseManager GetManager(string managerKey, Due_IBaseManager defaultManager)
        {
            if (!Due_StringUtils.HasContent(managerKey))
            {
                return defaultManager;
            }

            Due_IBaseManager manager;
            if (!_managers.TryGetValue(managerKey, out manager))
            {
                return defaultManager;
            }
            return manager;
        }

        /// <summary>
        /// Gets a manager given its type
        /// </summary>
        /// <typeparam name="T">The type of the manager</typeparam>
        /// <returns>The manager with the given type parameter T</returns>
        public static T GetManager<T>()
            where T : Due_IBaseManager
        {
            foreach (KeyValuePair<string, Due_IBaseManager> kvp in _managers)
            {
                if (kvp.Value.GetType().FullName == typeof(T).FullName)
                {
                    return (T)(object)kvp.Value;
                }
            }
            return default(T);
        }

        /// <summary>
        /// Gets a manager given an interfaced implemented
        /// </summary>
        /// <typeparam name="T">The type of the manager</typeparam>
        /// <typeparam name="I">The interface implemented</typeparam>
        /// <returns>The manager with the given type parameter T</returns>
        public static T GetManagerByInterface<T, I>()
            where T : Due_IBaseManager
            where I : class
        {
            foreach (KeyValuePair<string, Due_IBaseManager> kvp in _managers)
            {
                Type[] interfaces = kvp.Value.GetType().GetInterfaces();
                foreach (Type interfaceType in interfaces)
                {
                    if (interfaceType.FullName == typeof(I).FullName)
                    {
                        return (T)(object)kvp.Value;
                    }
                }
            }
            return default(T);
        }

        /// <summary>
        /// Gets a manager given an interfaced implemented
        /// </summary>
        /// <typeparam name="I">The interface implemented</typeparam>
        /// <returns>The manager implementing the interface I</returns>
        public static I GetManagerByInterface<I>()
            where I : Due_IBaseManager
        {
            foreach (KeyValuePair<string, Due_IBaseManager> kvp in _managers)
            {
                Type[] interfaces = kvp.Value.GetType().GetInterfaces();
                foreach (Type interfaceType in interfaces)
                {
                    if (interfaceType.FullName == typeof(I).FullName)
                    {
                        return (I)(object)kvp.Value;
                    }
                }
            }
            return default(I);
        }

        /// <summary>
        /// Checks whether an instance of a manager exists
        /// </summary>
        /// <param name="managerKey">The manager key</param>
        /// <returns><c>true</c> if an instance exists, <c>false</c> otherwise</returns>
        public static bool ContainsManager(string managerKey)
        {
            return _managers.ContainsKey(managerKey);
        }

        /// <summary>
        /// Checks whether an instance of a manager exists
        /// </summary>
        /// <typeparam name="T">The type of the manager instance</typeparam>
        /// <returns><c>true</c> if an instance exists, <c>false</c> otherwise</returns>
        public static bool ContainsManager<T>()
            where T : Due_IBaseManager
        {
            return GetManager<T>() != null;
        }

        /// <summary>
        /// Clears the managers pool
        /// </summary>
        public static void Clear()
        {
            _managers.Clear();
        }

        /// <summary>
        /// Removes a manager from the pool
        /// </summary>
        /// <param name="manager">The manager to remove</param>
        public static void RemoveManager(Due_IBaseManager manager)
        {
            if (manager == null)
            {
                return;
            }

            string targetKey = null;
            foreach (KeyValuePair<string, Due_IBaseManager> kvp in _managers)
            {
                if (kvp.Value == manager || kvp.Key == manager.Key)
                {
                    targetKey = kvp.Key;
                    break;
                }
            }
            if (targetKey != null)
            {
                _managers.Remove(targetKey);
            }
        }

        private static Dictionary<string, Due_IBaseManager> _managers = new Dictionary<string, Due_IBaseManager>();
    }
}
