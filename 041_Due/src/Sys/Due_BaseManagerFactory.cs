using System;

using log4net;
using Due.Utils;

namespace Due.Sys
{
    /// <summary>
    /// Base class for all manager factories
    /// </summary>
    public abstract class Due_BaseManagerFactory<T> : Due_BaseManager
        where T : Due_BaseManager
    {
        /// <summary>
        /// Class contructor
        /// </summary>
        protected Due_BaseManagerFactory()
        {
        }

        /// <summary>
        /// Gets a new instance of the manager given its
        /// type and the default constructor
        /// </summary>
        /// <param name="type">The manager type</param>
        /// <returns>
        ///     A new instance of type T            
        /// </returns>
        public T GetNewInstance(string type)
        {
            if (!Due_StringUtils.HasContent(type))
            {
                throw new ArgumentException("Cannot get a new manager instance using a null or empty type name", "type");
            }

            Type targetType = Type.GetType(type, false);

            if (targetType == null)
            {
                throw new InvalidOperationException("Cannot get the type '" + type + "'");
            }

            System.Reflection.ConstructorInfo defaultConstructorInfo = targetType.GetConstructor(new Type[0]);
            if (defaultConstructorInfo == null)
            {
                throw new InvalidOperationException("Cannot get a valid constructor for type " + type);
            }
            object instance = defaultConstructorInfo.Invoke(new object[0]);
            if (instance == null)
            {
                throw new InvalidOperationException("Cannot get a valid instance of type " + type);
            }

            T managerInst = instance as T;

            if (managerInst == null)
            {
                throw new InvalidOperationException("The instanciated DAL '" + instance + "' doesn't inherit from the base type " + type);
            }
            return managerInst;
        }

    }
}
