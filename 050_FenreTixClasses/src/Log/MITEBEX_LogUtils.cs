/*
 * Adds or removes a log4net appender on the root logger of the default repository, skipping an
 * appender already attached or not attached, and adds an ILog extension that logs an error tagged
 * with a numeric code.
 */
using System;
using System.Linq;
using log4net;
using log4net.Appender;
using log4net.Repository.Hierarchy;

using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Log
{
   public static class MITEBEX_LogUtils
    {
       public static void AttachCustomAppender(IAppender appender)
       {
           Logger root = GetRoot();
           if (!root.Appenders.Contains(appender)) {root.AddAppender(appender);}
       }
         

       public static void DetachCustomAppender(IAppender appender)
       {
           Logger root = GetRoot();
           if (root.Appenders.Contains(appender)) { root.RemoveAppender(appender); }
       }

       /// <summary>
       /// The cast expects the default repository to be a log4net Hierarchy; any other repository
       /// type makes it throw InvalidCastException.
       /// </summary>
       private static Logger GetRoot()
       {
           return ((Hierarchy)LogManager.GetLoggerRepository()).Root;

       }

       /// <summary>
       /// The message is converted with SafeCastToString and combined with errorCode by
       /// MITEBEX_Exception.GetErrorMessage before logging.
       /// </summary>
       public static void Error(this ILog log, long errorCode,  object message,  Exception exception)
       {
           log.Error(MITEBEX_Exception.GetErrorMessage(errorCode, MITEBEX_Utils.SafeCastToString(message)), exception);
       }

    }
}
