/*
 * Builds and shows the list of rows still available in the device's pending sub-order. The title
 * carries the remaining total. Each row shows quantity and description and, when ShowPriceOnRows
 * is on, a price padded to the right. After the list file is closed, the device is marked as
 * having a list open, which makes RalvaRioMenuCardUtils.CanExecute refuse other operations. The
 * list is then shown and the device waits for input.
 */
using System.Collections;

using log4net;

using Due.Sys;
using Due.Utils;
using Due.OrderMan.Core;
using zennoLia;
using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;

namespace Due.OrderMan.Max.Implementors.Rendering.SpostaRigheComanda
{
   public sealed class RalvaRioSpostaRigheComandaGUIShow :
      RalvaRioSpostaRigheComandaGUIBase
   {
      public RalvaRioSpostaRigheComandaGUIShow ()
      {
      }

      public bool ShowPriceOnRows
      {
         get
         {
            return this.GetAbsoluteSetting<bool> ("ShowPriceOnRows",
                                                  true);
         }
      }

      public int PriceMode
      {
         get
         {
            return this.GetAbsoluteSetting<int> ("PriceMode",
                                                 0);
         }
      }

      public override bool Execute (Due_OrderManDevice device, string msg, Hashtable parameters)
      {
         base.Execute(device, msg, parameters);

         Due_OrderManSubOrderRows sr =
            SpostaRigheComandaManager.GetPendingSubOrder (device, true, true);

         RigaComanda[] righe = sr.GetRigheDisponibili();

         RalvaRioComandaTotaleShow.SetLastRenderedOrderTotal(device, string.Empty);
         bool priceOn = this.ShowPriceOnRows;
         int priceMode = this.PriceMode;

         Display.ListfileOpen (ITEMS_LIST);
         Display.SetListType (3,
                              0,
                              0,
                              0);

         string euroTitle =
            Due_MathUtils.ToMoney_00(sr.GetTotaleEuroResiduo());
         Display.PrintOEM (this.GetLocalizedString ("Title") + euroTitle + "\r");

         int rowLenght = 24;
         foreach ( zennoLia.RigaComanda row in righe )
         {
            // The cast drops any fractional part of the quantity.
            Display.SetEntryType (3,
                                  0,
                                  (int)row.qta,
                                  0);
            string rowString =
               row.qta +
               " " +
               row.descrizioneCompleta
               ;
            if (priceOn)
            {
               double price = 0;
               // Mode 0 shows the unit price and mode 1 shows unit price times quantity; any other
               // mode shows 0.
               switch (priceMode)
               {
                  case 0 :
                     price = row.prezzo;
                     break;
                  case 1 :
                     price = row.prezzo * row.qta;
                     break;
               }
               string sPrice = Due_MathUtils.ToMoney_00(price);
               // The 3 reserves room for " (" and ")": a 5-character price string such as 12.50
               // leaves 16 characters for quantity and description within the 24-character row.
               int fillLen = rowLenght - sPrice.Length -  3;
               rowString = Due_StringUtils.ToString(rowString, "", fillLen, fillLen, ' ');
               rowString = rowString + " (" + sPrice + ")";
            }
            rowString = rowString + "\r";
            Display.PrintOEM (rowString);
         }

         Display.ListfileClose ();
         device.IsListOpenedOnDisplay = true;
         Display.ListfileShow (ITEMS_LIST, 1, 0, "");

         this.Display.DeviceWaitsForInput (device, true);
         device.SkipNextDeviceWaitsForInputAfterButtonX = true;
         return true;
      }
   }
}
