/*
 * Reads device information on Windows CE: the battery level through coredll's
 * GetSystemPowerStatusEx, and font, menu and identity values from HKEY_LOCAL_MACHINE.
 * Registry.GetValue returns the supplied default when the value name is absent and null when the
 * key is absent. Either result then goes through ToInt32NotNullable or ToString(String.Empty) with
 * the same default. The setters write height values back to the same keys.
 */
using System;
using System.Runtime.InteropServices;
using Due.Interop;
using Due.Utils;
using Microsoft.Win32;

namespace Due.Sys
{
    public static class Due_MobileDeviceUtils
    {
        /// <summary>
        /// Native Windows CE power-status call; passing fUpdate as true asks for current data
        /// rather than cached data.
        /// </summary>
        [DllImport("coredll.dll", EntryPoint = "GetSystemPowerStatusEx")]
        private static extern bool GetSystemPowerStatusEx(SYSTEM_POWER_STATUS_EX pStatus, bool fUpdate);

        public static byte GetBatteryLeftPercentage255()
        {
            var status = new SYSTEM_POWER_STATUS_EX();
            GetSystemPowerStatusEx(status, true);
            // The raw byte ranges from 0 to 255, and 255 is the platform's value for an unknown
            // level.
            return status.BatteryLifePercent;
        }

        /// <summary>
        /// Restituisce la percentuale di batteria rimasta, oppure -1 se il valore non è noto.
        /// </summary>
        public static int GetBatteryLeftPercentage()
        {
            // Any raw value above 100 becomes -1; for example, 87 stays 87 and 255 yields -1.
            double percentage = GetBatteryLeftPercentage255();
            if (percentage > 100d)
                percentage = -1d;

            return (int)percentage;
        }

        #region Popup menu font

        public static String GetDevicePopupMenuFontName()
        {
            // Popup menu font values live under System\GWE\Menu\PopFnt. Nm is the face name, read
            // as a string with empty as the fallback.
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu\\PopFnt", "Nm", String.Empty);
            return value.ToString(String.Empty);
        }

        public static int GetDevicePopupMenuFontHeight()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu\\PopFnt", "Ht", 0);
            return Due_MathUtils.ToInt32NotNullable(value, 0);
        }

        public static void SetDevicePopupMenuFontHeight(int fontHeight)
        {
            // Registry.SetValue stores the int as a DWORD value and creates the key if it is
            // missing.
            Registry.SetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu\\PopFnt", "Ht", fontHeight);
        }

        public static Boolean IsDevicePopupMenuFontHeightInHundredsOfPointsInsteadOfLogicalUnit()
        {
            // True only when HtInPts equals 1; a missing value defaults to 0 and so gives false.
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu\\PopFnt", "HtInPts", 0);
            return Due_MathUtils.ToInt32NotNullable(value, 0) == 1;
        }

        public static Boolean IsDevicePopupMenuFontItalic()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu\\PopFnt", "It", 0);
            return Due_MathUtils.ToInt32NotNullable(value, 0) == 1;
        }

        public static int GetDevicePopupMenuFontWeight()
        {
            // Wt falls back to 190 both in the registry read and in the conversion.
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu\\PopFnt", "Wt", 190);
            return Due_MathUtils.ToInt32NotNullable(value, 190);
        }

        public static int GetDevicePopupMenuFontCharacterSet()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu\\PopFnt", "CS", 0);
            return Due_MathUtils.ToInt32NotNullable(value, 0);
        }

        #endregion

        #region Menu bar font

        /// <summary>
        /// The menu bar getters mirror the popup ones but read System\GWE\Menu\BarFnt.
        /// </summary>
        public static String GetDeviceMenuFontName()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu\\BarFnt", "Nm", String.Empty);
            return value.ToString(String.Empty);
        }

        public static int GetDeviceMenuFontHeight()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu\\BarFnt", "Ht", 0);
            return Due_MathUtils.ToInt32NotNullable(value, 0);
        }

        public static void SetDeviceMenuFontHeight(int fontHeight)
        {
            Registry.SetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu\\BarFnt", "Ht", fontHeight);
        }

        public static int GetDeviceMenuSeparatorTotalHeight()
        {
            // SepHt sits directly under System\GWE\Menu, not under a font subkey, and defaults to
            // 0.
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu", "SepHt", 0);
            return Due_MathUtils.ToInt32NotNullable(value, 0);
        }

        public static Boolean IsDeviceMenuFontHeightInHundredsOfPointsInsteadOfLogicalUnit()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu\\BarFnt", "HtInPts", 0);
            return Due_MathUtils.ToInt32NotNullable(value, 0) == 1;
        }

        public static Boolean IsDeviceMenuFontItalic()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu\\BarFnt", "It", 0);
            return Due_MathUtils.ToInt32NotNullable(value, 0) == 1;
        }

        public static int GetDeviceMenuFontWeight()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu\\BarFnt", "Wt", 190);
            return Due_MathUtils.ToInt32NotNullable(value, 190);
        }

        public static int GetDeviceMenuFontCharacterSet()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GWE\\Menu\\BarFnt", "CS", 0);
            return Due_MathUtils.ToInt32NotNullable(value, 0);
        }

        #endregion

        #region System font

        public static String GetDeviceSystemFontName()
        {
            // System font values come from System\GDI\SysFnt, with the same value names and
            // defaults as the menu fonts.
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GDI\\SysFnt", "Nm", String.Empty);
            return value.ToString(String.Empty);
        }

        public static int GetDeviceSystemFontHeight()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GDI\\SysFnt", "Ht", 0);
            return Due_MathUtils.ToInt32NotNullable(value, 0);
        }

        public static void SetDeviceSystemFontHeight(int fontHeight)
        {
            Registry.SetValue("HKEY_LOCAL_MACHINE\\System\\GDI\\SysFnt", "Ht", fontHeight);
        }

        public static Boolean IsDeviceSystemFontHeightInHundredsOfPointsInsteadOfLogicalUnit()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GDI\\SysFnt", "HtInPts", 0);
            return Due_MathUtils.ToInt32NotNullable(value, 0) == 1;
        }

        public static Boolean IsDeviceSystemFontItalic()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GDI\\SysFnt", "It", 0);
            return Due_MathUtils.ToInt32NotNullable(value, 0) == 1;
        }

        public static int GetDeviceSystemFontWeight()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GDI\\SysFnt", "Wt", 190);
            return Due_MathUtils.ToInt32NotNullable(value, 190);
        }

        public static int GetDeviceSystemFontCharacterSet()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\System\\GDI\\SysFnt", "CS", 0);
            return Due_MathUtils.ToInt32NotNullable(value, 0);
        }

        #endregion

        #region Identity

        public static String GetDeviceName()
        {
            // Identity strings come from HKEY_LOCAL_MACHINE\Ident, and each falls back to empty.
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\Ident", "Name", String.Empty);
            return value.ToString(String.Empty);
        }

        public static String GetDeviceOrigName()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\Ident", "OrigName", String.Empty);
            return value.ToString(String.Empty);
        }

        public static String GetDeviceDescription()
        {
            object value = Registry.GetValue("HKEY_LOCAL_MACHINE\\Ident", "Desc", String.Empty);
            return value.ToString(String.Empty);
        }

        public static String GetDeviceFullDescription()
        {
            String name = GetDeviceName();
            String origName = GetDeviceOrigName();
            String description = GetDeviceDescription();

            String fullDescription = String.Empty;
            if (name.HasContent())
                fullDescription += name;

            // The separator is added only when origName will be appended next, so a name equal to
            // origName leaves no trailing comma.
            if (fullDescription.HasContent() && origName.HasContent() && name != origName)
                fullDescription += ", ";

            // origName is shown only when it differs from name. For example, name "A", origName
            // "A" and description "D" give "A, D", while origName "B" gives "A, B, D".
            if (origName.HasContent() && name != origName)
                fullDescription += origName;

            // The description is appended only after something else. With name and origName both
            // empty, the description is dropped and the result is empty.
            if (fullDescription.HasContent() && description.HasContent())
                fullDescription = fullDescription + ", " + description;

            return fullDescription;
        }

        #endregion
    }
}
