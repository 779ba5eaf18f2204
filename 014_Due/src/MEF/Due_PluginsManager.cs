/*
 * Keeps registered plugins in a list and rejects null. It hands them out as an array copy, an
 * enumerator, a count, a lookup by exact type, or sorted by load priority and then type name.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using log4net;

namespace Due.MEF
{
	public class Due_PluginsManager : Sys.Due_BaseManager
	{
		public Due_IPlugin[] GetOrderedPlugins()
		{
			return GetOrderedPlugins(_plugins);
		}

		public static Due_IPlugin[] GetOrderedPlugins(IEnumerable<Due_IPlugin> unorderedPlugins)
		{
			if (unorderedPlugins == null)
			{
				return null;
			}

			// Sorts ascending, so priorities 1, 5 and int.MaxValue come in that order, and equal
			// priorities are ordered by simple type name. A null input returns null, not an empty
			// array.
			var plugins = (from p in unorderedPlugins
						   orderby p.LoadPriority, p.GetType().Name
						   select p).ToArray();

			return plugins;
		}

		public void AddPlugin(Due_IPlugin plugin)
		{
			if (plugin == null)
			{
				throw new ArgumentNullException("plugin", "Cannot add a null plugin");
			}

			_plugins.Add(plugin);
		}

		public void AddPlugins(IEnumerable<Due_IPlugin> pluginsList)
		{
			if (pluginsList == null)
			{
				throw new ArgumentNullException("pluginsList", "Cannot add a null plugins list");
			}

			foreach (Due_IPlugin plugin in pluginsList)
			{
				AddPlugin(plugin);
			}
		}

		public IEnumerator<Due_IPlugin> GetPluginsEnumerator()
		{
			return (IEnumerator<Due_IPlugin>)_plugins.GetEnumerator();
		}

		public Due_IPlugin[] GetPlugins()
		{
			return _plugins.ToArray();
		}

		public T GetPlugin<T>()
			where T : Due_IPlugin
		{
			// Returns the first plugin whose runtime type is exactly T, so a subclass of T is not
			// found.
			return (T)_plugins.Where(p => p.GetType() == typeof(T)).FirstOrDefault();
		}

		public int Count
		{
			get 
			{
				return _plugins.Count; 
			}
		}

		private List<Due_IPlugin> _plugins = new List<Due_IPlugin>();
	}
}
