/*
 * Handles password entry on the username screen. It reads the raw key codes and, when they pass
 * the length rule, strips a trailing character code 17. What remains is checked against the
 * device's current user, and the result is stored in IsLoggedIn. With no valid input it returns
 * false and login is untouched.
 */
using System;
using System.Collections;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.OrderMan.Max.Implementors.Rendering.MenuCard;
using Due.Sys;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.Usernames
{
    public class RalvaRioUsernamesHandleEvent : RalvaRioUsernamesBase
    {
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            string passwordRaw = MelviTro.GetKeyCodes(parameters);

            if (IsValidRawPassword(passwordRaw))
            {
                // Example: "ab" followed by code 17 becomes "ab". If the last character is not 17,
                // the empty string is checked instead.
                var cleanPassword = passwordRaw[passwordRaw.Length - 1] == 17 ? passwordRaw.Substring(0, passwordRaw.Length - 1) : String.Empty;
                device.IsLoggedIn = UsersManager.CheckPassword(device.User, cleanPassword);
                return true;
            }


            return false;
        }

        private bool IsValidRawPassword (String passwordRaw)
        {
            if (passwordRaw == null)
            {
                return false;
            }

            var minLenghtPassword = AllowEmptyPassword ? 0 : 1;
            // The comparison is strict: with a minimum of 0 at least one character is needed, for
            // example a lone terminator, which yields an empty password. With a minimum of 1 it
            // would take two.
            var validLength = passwordRaw.Length > minLenghtPassword;
            if (!validLength)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Always true, so the minimum length above is always 0.
        /// </summary>
        private bool AllowEmptyPassword
        {
            get
            {
                return true;
            }
        }
    }
}
