/*
 * Holds only a logger for plugin helpers and defines no methods.
 */
using Due.Utils;
using log4net;

namespace Due.MEF
{
	public static class Due_PluginUtils
	{
		private static ILog _log = log4net.LogManager.GetLogger(typeof(Due_PluginUtils));
	}
}
