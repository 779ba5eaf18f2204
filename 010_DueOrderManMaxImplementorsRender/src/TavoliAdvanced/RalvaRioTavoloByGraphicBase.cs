/*
 * Shared base for the graphic table-selection commands. It holds the key numbers that the drawn
 * buttons report and the static macro owners that the Load command records into. It also lazily
 * builds the layout ranges that map a table count to a grid shape. Paging state is kept per device
 * in its PropertyBag. Control buttons use keys 15 to 19, and table buttons start at 20, so a
 * table's index is its key minus 20 plus the first table index of the current page.
 */
using System.Collections.Generic;
using Due.OrderMan.Core;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
    /// <summary>
    /// Manages stuff for "Tavolo By Graphic" command.
    /// </summary>
    public abstract class RalvaRioTavoloByGraphicBase : RalvaRioCommandBase
    {
        /// <summary>
        /// Describes one grid layout: how many columns and rows it has and which table counts it
        /// serves. TouchGridMacro2 is used only when the grid is split into two macros, which Load
        /// does for three columns.
        /// </summary>
        public class Due_TablesCountRangeConfig
        {
            public string FirstButtonIndentation { get; set; }
            public int MinTableCount { get; set; }
            public int MaxTableCount { get; set; }
            public int MaxRows { get; set; }
            public int ColumnsCount { get; set; }
            public bool ShowInWindow { get; set; }
            public Due_OrderManMacroOwner TouchGridMacro1 { get; set; }
            public Due_OrderManMacroOwner TouchGridMacro2 { get; set; }
        }

        /// <summary>
        /// Table buttons are keyed from 20 upward. Every control key is below 20, which lets
        /// HandleEvent separate table presses with a single &gt;= test.
        /// </summary>
        public const int BASE_TAVOLO_BUTTON_KEY = 20;

        protected const int BUTTON_UP_KEY = 19;
        protected const string BUTTON_UP_ICON = "uptb";
        protected const int BUTTON_DOWN_KEY = 18;
        protected const string BUTTON_DOWN_ICON = "dotb"; // 145, pixel dalle 92 alle 113
        protected const int BUTTON_CLOSE_KEY = 17;
        protected const string BUTTON_CLOSE_ICON = "cltb"; //145
        protected const int BUTTON_REFRESH_KEY = 16;
        protected const string BUTTON_REFRESH_ICON = "rltb"; //145
        protected const int BUTTON_ROOMS_KEY = 15;
        
        /// <summary>
        /// PropertyBag key under which HandleEvent reads the last rendering date, with
        /// DateTime.MaxValue as the default, and then resets it.
        /// </summary>
        protected static readonly string LastRenderingDateKey = "RalvaRioTavoloByGraphicShow_LastRenderingDate";
        
        /// <summary>
        /// Static, so a single list is shared by every instance and every device once it has been
        /// built on first read.
        /// </summary>
        private static List<Due_TablesCountRangeConfig> _lazyConfigRanges;

        /// <summary>
        /// Static macro owners shared by all subclasses. The Load command records the control
        /// buttons and fonts into them.
        /// </summary>
        protected static readonly Due_OrderManMacroOwner _scrollDownMacro = new Due_OrderManMacroOwner();
        protected static readonly Due_OrderManMacroOwner _scrollUpMacro = new Due_OrderManMacroOwner();
        protected static readonly Due_OrderManMacroOwner _closeMacro = new Due_OrderManMacroOwner();
        protected static readonly Due_OrderManMacroOwner _refreshMacro = new Due_OrderManMacroOwner();
        protected static readonly Due_OrderManMacroOwner _freeTableFontMacro = new Due_OrderManMacroOwner();
        protected static readonly Due_OrderManMacroOwner _occupiedTableFontMacro = new Due_OrderManMacroOwner();

        protected List<Due_TablesCountRangeConfig> ConfigRanges
        {
            get
            {
                // Three ranges, each 10 rows tall: 0–10 tables use one column, 11–20 use two, and
                // 21–30 use three. Rows times columns gives 10, 20 and 30, matching each
                // MaxTableCount. The 20 comes from BASE_TAVOLO_BUTTON_KEY.
                if (_lazyConfigRanges == null)
                {
                    _lazyConfigRanges = new List<Due_TablesCountRangeConfig>();
                    _lazyConfigRanges.Add(new Due_TablesCountRangeConfig {MinTableCount = 0, MaxTableCount = 10, MaxRows=10, ColumnsCount = 1, ShowInWindow = true, FirstButtonIndentation = "", TouchGridMacro1 = new Due_OrderManMacroOwner(), TouchGridMacro2 = new Due_OrderManMacroOwner()});
                    _lazyConfigRanges.Add(new Due_TablesCountRangeConfig {MinTableCount = 11, MaxTableCount = RalvaRioTavoloByGraphicBase.BASE_TAVOLO_BUTTON_KEY, MaxRows = 10, ColumnsCount = 2, ShowInWindow = true, FirstButtonIndentation = "  ", TouchGridMacro1 = new Due_OrderManMacroOwner(), TouchGridMacro2 = new Due_OrderManMacroOwner()});
                    _lazyConfigRanges.Add(new Due_TablesCountRangeConfig {MinTableCount = 21, MaxTableCount = 30, MaxRows=10, ColumnsCount = 3, ShowInWindow = true, FirstButtonIndentation = "", TouchGridMacro1 = new Due_OrderManMacroOwner(), TouchGridMacro2 = new Due_OrderManMacroOwner()});
                }
                return(_lazyConfigRanges);
            }
        }

        public static int GetCurrentPageIndex(Due_OrderManDevice device)
        {
            // Page index kept per device, with 0 passed as the fallback. The setter does no range
            // check, so callers decide the bounds.
            return(Due_MathUtils.ToInt32NotNullable(device.PropertyBag["TavoliGraphicSelectorPageIndex"], 0));
        }
        public static void SetCurrentPageIndex(Due_OrderManDevice device, int pageIndex)
        {
            device.PropertyBag["TavoliGraphicSelectorPageIndex"] = pageIndex;
        }

        /// <summary>
        /// Index of the first table shown on the current page. HandleEvent adds it to a button's
        /// offset from key 20 to find the pressed table.
        /// </summary>
        public static int GetLastFirstTavoloIndex(Due_OrderManDevice device)
        {
            return (Due_MathUtils.ToInt32NotNullable(device.PropertyBag["TavoliGraphicSelectorLastFirstTavoloIndex"], 0));
        }
        public static void SetLastFirstTavoloIndex(Due_OrderManDevice device, int lastFirstTavoloIndex)
        {
            device.PropertyBag["TavoliGraphicSelectorLastFirstTavoloIndex"] = lastFirstTavoloIndex;
        }
    }
}
