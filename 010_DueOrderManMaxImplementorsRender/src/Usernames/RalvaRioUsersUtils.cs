/*
 * Static device commands for logging a user out and for sending a user-stats message, plus a
 * lazily cached data access layer. Logout first prints the open order when the device has an
 * order, table and room. If the order's variations fail the print check, it stays on the main
 * screen without logging out. Otherwise it clears the login and user, returns to username
 * selection, resets the rendering driver and blanks the display. Stats sends a USER_STAT message
 * to the printer server spooler with the order's table and room ids, the device serial number and
 * the user id, then forces the main screen to redraw.
 */
using System;
using log4net;
using Due.EasyPos;
using Due.EasyPos.PrinterServer;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.DAL;
using Due.OrderMan.Max.Implementors.Rendering.Comanda.EngineDriver;
using Due.OrderMan.Max.Implementors.Rendering.MenuCard;
using Due.Sys;
using Due.Utils;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.Usernames
{
    public static class RalvaRioUsersUtils
    {
        #region data layer access

        // Lazily loaded cache for the DAL
        private static Due_OrderManDAL _lazyDAL;

        /// <summary>
        /// Gets the <see cref="Due_OrderManDAL" />.
        /// </summary>
        /// <value>The data access layer.</value>
        public static Due_OrderManDAL DAL
        {
            get
            {
                // Fetched from the managers pool on first use. A null result is fetched again on
                // the next access.
                if (_lazyDAL == null)
                {
                    _lazyDAL = Due_ManagersPool.GetManager<Due_OrderManDAL>();
                }
                return _lazyDAL;
            }
        }

        #endregion

        [Due_OrderManDeviceCommand("UserLogout_Name", "UserLogout_Description")]
        public static void UserLogout(Due_OrderManDevice device,RalvaRioCommandBase caller)
        {
            // Both commands first ask the menu-card rules whether the caller may run them, and
            // return silently if not.
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "UserLogout"))
            {
                return;
            }

            // Printing is attempted only when order, table and room are all set. Otherwise the
            // user is logged out at once.
            if (device.Comanda != null && device.Tavolo != null && device.Sala != null)
            {
                Due_OrderManComandaManager cm = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
                string variationError = "", variationError2="";
                // If the variation check fails, the whole logout is abandoned: an error box is
                // shown and the main screen is restored, with the user still logged in.
                if (!device.Comanda.TestaSeOkPerStampaSuCDP(ref variationError2))
                {
                    RalvaRioMenuCardUtils.Display.MessageBox(device.ComandaManager.GetLocalizedString("VariationErrorTitle"), device.ComandaManager.GetLocalizedString("VariationErrorBody"));
                    device.LastResumableState = "RENDER_MAIN";
                    device.State = "RENDER_MAIN";
                    device.ResetGuiRefreshPendingMode();
                    return;
                }
                cm.PrintOrder(device, false);
            }

            // Login flag and user are cleared before the state moves to username selection.
            device.IsLoggedIn = false;
            device.User = null;
            device.State = "WAITING_USERNAME_SELECTION";
            device.LastResumableState = "WAITING_USERNAME_SELECTION";
            device.ResetGuiRefreshPendingMode();

            var displayDriver = new RalvaRioDisplayDriver();
            // The rendering engine driver state is reset or recreated before the display is
            // blanked.
            RalvaRioComandaRenderingEngineDriver.ResetOrCreate(device);
            displayDriver.Blank(device);
        }

        [Due_OrderManDeviceCommand("UserStats_Name", "UserStats_Description")]
        public static void UserStats(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "UserStats"))
            {
                return;
            }

            var logManager = Due_ManagersPool.GetManager<Due_ComandaLogManager>();
            // A missing log manager or a missing order is only logged, and the command returns
            // without changing state.
            if (logManager == null)
            {
                _log.Error("Cannot send stats message. No log manager found");
                return;
            }

            if (device.Comanda == null)
            {
                _log.Error("Cannot send stats message. No open order on the device");
                return;
            }

            // A new DAL connection is opened before the order's table and room are read.
            DAL.GetNewConnection();
            var device_tavolo = device.Comanda.GetTavolo();
            var sala_idx = device.Comanda.GetSala().id;
            var table_idx = device_tavolo.id;
            // The device serial number, as a string, is sent as the order-log id.
            var comandaLogId = device.SerialNumber.ToString();

            Due_PrinterServerMessagesSpooler spooler = Due_ManagersPool.GetManager<Due_PrinterServerMessagesSpooler>();
            if (spooler == null)
            {
                // Unlike the checks above, a missing spooler throws instead of logging.
                throw new InvalidProgramException("Cannot find a messages spooler");
            }
            spooler.SendMessageToServerNoWaitMessageProcessing(table_idx, sala_idx, Due_PrinterServerMessages.USER_STAT, "", "", "",
                comandaLogId, "", "", "", "", false, device.User.ID);

            // The main screen is forced to redraw after the message is queued.
            device.LastResumableState = "FORCE_RENDER_MAIN";
            device.State = "FORCE_RENDER_MAIN";
        }


        /// <summary>
        /// Logger shared by both commands for their error paths.
        /// </summary>
        private static ILog _log = LogManager.GetLogger(typeof(RalvaRioUsersUtils));

    }
}
