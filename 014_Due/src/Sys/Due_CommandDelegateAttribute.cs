using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace Due.Sys
{
    /// <summary>
    /// Marks a method as a command a GUI can offer, under the given name
    /// </summary>
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = false, Inherited = true)]
    public sealed class Due_CommandDelegateAttribute : Attribute
    {
        public Due_CommandDelegateAttribute(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }

        public string SmallIconUri { get; set; }

        public string BigIconUri { get; set; }

        /// <summary>
        /// Gets the public methods of the item marked with this attribute
        /// </summary>
        public static List<MethodInfo> GetDecoratedMethods(object item)
        {
            if (item == null)
            {
                throw new ArgumentNullException("item", "Cannot get the decorated methods of a null item");
            }

            return GetDecoratedMethods(item.GetType());
        }

        /// <summary>
        /// Gets the public methods of the type marked with this attribute
        /// </summary>
        public static List<MethodInfo> GetDecoratedMethods(Type type)
        {
            return type.GetMethods(BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static)
                       .Where(m => m.GetCustomAttributes(typeof(Due_CommandDelegateAttribute), true).Length > 0)
                       .ToList();
        }

        /// <summary>
        /// Gets the first method of the type marked for the given command name, or null
        /// </summary>
        public static MethodInfo GetFirstDecoratedMethodByType(Type type, string commandName)
        {
            return GetDecoratedMethods(type)
                .FirstOrDefault(m => m.GetCustomAttributes(typeof(Due_CommandDelegateAttribute), true)
                                      .Cast<Due_CommandDelegateAttribute>()
                                      .Any(a => a.Name == commandName));
        }
    }
}
