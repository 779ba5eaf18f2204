/*
 * Draws a touch keypad of digits plus decimal-point, clear and OK keys on a device. It reads the
 * same parameters with the same defaults as the alphanumeric keyboard, adds itself to the macro,
 * and draws between OpenDeviceForMacro and CloseDeviceForMacro. LoadKeyboardButtons draws the
 * digits and returns the y where the extra keys start. Each later row is placed at a fixed x and
 * moved 20 units down, and Execute returns true.
 */
using System.Collections;

using log4net;

using Due.Sys;
using Due.Utils;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.Keyboards
{
   public class RalvaRioNumericDecimalKeyboardLoad :
      RalvaRioKeyboardGenerator
   {
      public override bool Execute (Due_OrderManDevice device, string msg, Hashtable parameters)
      {
         #region Parameters loading

         int windowWidth = Due_HashtableUtils.SafeGet<int> (parameters, Display.WidthParameterName, 
            160);

         Due_HashtableUtils.SafeGet<int> (parameters, Display.HeightParameterName, 
            160);
         int lineHeight = Due_HashtableUtils.SafeGet<int> (parameters, "lineHeight", 15);
         int fontWidth = Due_HashtableUtils.SafeGet<int> (parameters, "fontWidth", 8);

         int foreColor = Due_HashtableUtils.SafeGet<int> (parameters, "foreColor", 
            1);
         int backColor = Due_HashtableUtils.SafeGet<int> (parameters, "backColor", 
            0);
         int overWriteMode = Due_HashtableUtils.SafeGet<int> (parameters, "overWriteMode", 
            0);
         int proportionalSpacing = Due_HashtableUtils.SafeGet<int> (parameters, "proportionalSpacing", 
            0);

         int fontType = Due_HashtableUtils.SafeGet<int> (parameters, "fontType", 
            1);
         int heightMultiplier = Due_HashtableUtils.SafeGet<int> (parameters, "heightMultiplier", 
            0);
         int widthMultiplier = Due_HashtableUtils.SafeGet<int> (parameters, "widthMultiplier", 
            0);
         int blinkDis = Due_HashtableUtils.SafeGet<int> (parameters, "BlinkDis", 
            0);
         int wrapMode = Due_HashtableUtils.SafeGet<int> (parameters, "wrapMode", 
            0);

         int inputMaxLength = Due_HashtableUtils.SafeGet<int> (parameters, "inputMaxLength", 
            22);
         int decimalKeyPointCode = Due_HashtableUtils.SafeGet<int> (parameters, "decimalpoint", 44);
         int okKeyCode = Due_HashtableUtils.SafeGet<int> (parameters, "okCode", 17);

         // Integer division: with the defaults, 160 / 8 = 20, so an input length of 22 is reduced
         // to 20; a width of 150 gives 150 / 8 = 18.
         if ( inputMaxLength >= windowWidth / fontWidth )
         {
            inputMaxLength = windowWidth / fontWidth;
         }

         #endregion

         this.RenderLoadMessage (device, msg);
         this.Channel.OpenDeviceForMacro (device);
         this.Channel.AddMacro (device, this);

         int firstSeparatorY = 20;
         this.Display.poly (1, MelviTro.ToPolyString(new[] { 0, firstSeparatorY, windowWidth, firstSeparatorY }));
         this.Display.poly (1, MelviTro.ToPolyString(new[] { 0, firstSeparatorY + 2, windowWidth, firstSeparatorY + 2 }));
         this.Display.TouchReset ();

         int fieldY = 24;
         this.Display.SetGraphicLocation (0, fieldY);
         this.Display.FontProp (device, foreColor + backColor + overWriteMode + proportionalSpacing, 
            fontType + heightMultiplier + widthMultiplier + blinkDis + wrapMode, 4);

         // Digits are listed in keypad order, 789 then 456 then 123 then 0; the returned y is the
         // height where the grid ended.
         fieldY = this.LoadKeyboardButtons (device, "7894561230".ToCharArray (), 
            3, lineHeight, 43, fieldY, "{0}");

         // The decimal-point key sits at x 95 on the y returned by the grid; its label is the
         // character of its code, a comma for the default 44.
         this.Display.SetGraphicLocation (95, fieldY);
         this.Display.TouchButton (3, decimalKeyPointCode, 0, 0, "", ((char)decimalKeyPointCode).ToString ());
         fieldY += 20;

         // The next row, 20 units lower at x 52, holds key 254 and the CL key, and OK sits another
         // 20 units below at x 48.
         this.Display.SetGraphicLocation (52, fieldY);
         this.Display.TouchButton (3, 254, 0, 0, "", ((char)17).ToString ());
         this.Display.TouchButton (3, 255, 0, 0, "", "CL");
         fieldY += 20;

         this.Display.SetGraphicLocation (48, fieldY);
         this.Display.TouchButton (3, okKeyCode, 16, 0, "", "  OK  ");

         this.Channel.CloseDeviceForMacro (device);
         return true;
      }
   }
}
