/*
 * Draws the edit-line screen for the order line selected on the device. Under a titled window it
 * shows the description with an edit button and the price with an edit button, each only when the
 * user has the matching permission. A message appears when neither is granted, and a back button
 * is always drawn.
 */
using System.Collections;

using log4net;

using zennoLia;

using Due.Globalization;
using Due.Utils;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.ModificaRigaPietanza
{
    public sealed class RalvaRioModificaRigaPietanzaGUIShow : RalvaRioModificaRigaPietanzaGUIBase
    {
        public RalvaRioModificaRigaPietanzaGUIShow()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (!device.RenderingEnabled)
                return false;

            if (device.Comanda == null)
                return false;

            RigaComanda riga = device.ComandaSelectedItem as RigaComanda;
            // No selected line returns true without drawing, unlike a missing order, which returns
            // false.
            if (riga == null)
                return true;

            // Width, 160 when absent, sets the length of the separator lines under each block.
            int width = Due_HashtableUtils.SafeGet(parameters, Display.WidthParameterName, 160);
            Due_HashtableUtils.SafeGet(parameters, Display.HeightParameterName, 160);

            Display.MessageWindow(GetLocalizedString("Title"));


            // Counts the blocks drawn so the insufficient-permissions message appears only when
            // both checks fail.
            int cntPermission = 0;
            if (SecurityManager.CheckUserPermission("ModificaDescrizioneRiga", device.User.ID))
            {
                Display.AddButtonCenterAligned(160, BUTTON_EDIT_DESCR_KEY, GetLocalizedString("EditDescription"), 3, 0);
                Display.SetGraphicLocation(3, 23);
                Display.PrintOEM(riga.descrizione);

                Display.poly(1, MelviTro.ToPolyString(new int[] { 0, 43, width, 43 }));
                cntPermission++;
            }

            if (SecurityManager.CheckUserPermission("ModificaPrezzoRiga", device.User.ID))
            {
                Display.AddButtonCenterAligned(160, BUTTON_EDIT_PRICE_KEY, GetLocalizedString("EditPrice"), 60, 0);
                Display.SetGraphicLocation(20, 80);
                // The price uses the default string conversion of riga.prezzo between the
                // localized label and currency texts.
                Display.PrintOEM(GetLocalizedString("Price") + riga.prezzo + GetLocalizedString("Euro"));
                
                Display.poly(1, MelviTro.ToPolyString(new int[] { 0, 100, width, 100 }));
                cntPermission++;
            }

            if (cntPermission == 0)
            {
                Display.RenderMessage(GetLocalizedString("InsufficientPermissions"), false, 3, 50);                
            }

            Display.AddButtonCenterAligned(
                160,
                BUTTON_BACK_TO_COMANDA_KEY,
                GetLocalizedString("GoBack"),
                117, 0);
            Display.TouchEnable();

            return true;
        }
    }
}
