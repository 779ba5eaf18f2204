/*
 * Shared check used by commands: CanExecute says whether an operation may run on a device, and
 * logs a warning through the device log helper when it refuses. The display driver is fetched once
 * from the managers pool and cached in a static field.
 */
using System.Collections.Generic;

using log4net;

using Due.Sys;
using Due.Utils;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.MenuCard
{
   public class RalvaRioMenuCardUtils
   {
      private static ILog _log =
         LogManager.GetLogger (
            typeof (RalvaRioMenuCardUtils)
            );

      private static RalvaRioDisplayDriver _lazyDisplay;
      public static RalvaRioDisplayDriver Display
      {
         get
         {
            if ( object.ReferenceEquals (_lazyDisplay, null) )
            {
               _lazyDisplay = Due_ManagersPool.GetManager<
                              RalvaRioDisplayDriver
                              > ( );
            }
            return _lazyDisplay;
         }
      }

      public static bool CanExecute(
         Due_OrderManDevice device,
         RalvaRioCommandBase callerCommand,
         string operation,
         params string[] menucardSchemas)
      {
         // A null device is refused without logging.
         if ( device == null )
         {
            return false;
         }
         // While a list is open, the operation is refused and the device is set to wait for input
         // again.
         if ( device.IsListOpenedOnDisplay )
         {
            Due_OrderManDeviceLogUtils.Warn (
               _log,
               device,
               "Can't execute '" + operation + "' because IsListOpenedOnDisplay=" + device.IsListOpenedOnDisplay
               );
            Display.DeviceWaitsForInput (device,
                                         true);
            return false;
         }
         // Matching uses exact, case-sensitive string equality against the allowed schema names; a
         // null array throws ArgumentNullException from the List constructor.
         if ( !new List<string> (menucardSchemas).Contains (device.MenuCardSchemaName) )
         {
            Due_OrderManDeviceLogUtils.Warn (
               _log,
               device,
               "Can't execute '" + operation + "' because MenuCardSchemaName=" + device.MenuCardSchemaName
               );
            return false;
         }
         return true;
      }

      /// <summary>
      /// Allows only the FullActive schema.
      /// </summary>
      public static bool CanExecute (
         Due_OrderManDevice device,
         RalvaRioCommandBase callerCommand,
         string operation)
      {
         return CanExecute (device, callerCommand, operation, new string[]{
            "FullActive"
         });
      }
   }
}
