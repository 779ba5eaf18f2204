/*
 * Fills the usernames list file "usns" with a title line followed by one line per user from the
 * users manager, each ending in a carriage return. When detailed info is on, it shows the user
 * count. It then registers the users key code on the device so the list is tied to that key.
 */
using System.Collections;
using Due.EasyPos.PrinterServer;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.Usernames
{
    public class RalvaRioUsernamesLoad : RalvaRioUsernamesBase
    {

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            var usernames = UsersManager.GetUsers();

            Display.ListfileOpen(LIST_USERNAMES);


            Display.SetListType(0, 0, 0, 0);
            // Each entry ends with '\r', the separator written between list rows.
            Display.PrintOEM(GetLocalizedString("Title") + '\r');
            foreach (var username in usernames)
            {
                Display.PrintOEM(username.Username + '\r');
            }

            Display.ListfileClose();

            if (ShowDetailedInfoOnLoad)
            {
                Display.RenderMessage(usernames.Length, true);
            }
            // This registration happens on every load, after the list file is closed.
            device.KeyCodesForLists.Add(USERS_BUTTON_KEY);
            return true;
        }

    }
}
