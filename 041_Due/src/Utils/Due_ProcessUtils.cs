/*
 * Static class holding only a log4net logger named after its type.
 */
using System.Runtime.CompilerServices;
using log4net;

namespace Due.Utils
{
    public static class Due_ProcessUtils
    {
        static ILog _log = LogManager.GetLogger(typeof(Due_ProcessUtils));
    }
}
