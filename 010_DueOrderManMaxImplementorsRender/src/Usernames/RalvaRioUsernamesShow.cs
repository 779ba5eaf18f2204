/*
 * Draws the username screen when rendering is enabled, and returns false otherwise. It shows a
 * title, the device's pending messages and a touch button opening the "usns" list written by the
 * Load step. It then enables touch and switches the display to string mode, so typed key codes
 * reach the HandleEvent step.
 */
using System.Collections;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.OrderMan.Max.Implementors.Rendering.MenuCard;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.Usernames
{
    public class RalvaRioUsernamesShow : RalvaRioUsernamesBase
    {
        
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (device.RenderingEnabled == false)
            {
                return false;
            }

            int width = parameters.SafeGet(Display.WidthParameterName, 160);
            int height = parameters.SafeGet(Display.HeightParameterName, 160);

            Display.MessageWindow(GetLocalizedString("Title"));
            Display.SetGraphicLocation(13, 3);
            Display.RenderMessages(device, msg);

            Display.SetGraphicLocation(20, 25);
            // The button is bound to LIST_USERNAMES, so it opens the list file the Load step
            // built.
            Display.TouchButton(2, 0, 4, 0, LIST_USERNAMES, GetLocalizedString("UsersList"));

            Display.TouchEnable();

            Display.getstringmode();

            return true;
        }


    }
}
