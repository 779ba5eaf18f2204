/*
 * Shared base of the order toolbar commands. It defines button key codes as offsets from one base
 * key, along with icon and list names. It also holds static macro owners paired per button for
 * rendering and touch, layout sizes, and a lazily fetched RalvaRioTurniManager. The settings that
 * switch buttons and features on or off are each read through GetSimpleSetting with the fallback
 * value written in the getter.
 */
using Due.Utils;
using EldaTor;
using Due.Sys;
using Due.OrderMan.Core;
using Due.OrderMan.Max;
using System.Runtime.CompilerServices;
using Due.OrderMan.Turni;
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaToolBar
{
    public abstract class RalvaRioComandaToolBarBase : RalvaRioCommandBase
    {
        /// <summary>
        /// Toolbar keys are 147 plus an offset: 154 go to print document window, 155 immediate
        /// print, 156 print order, 157 change price, 158 move rows, 159 active family group, 160
        /// marcia, and 161 the first subtable.
        /// </summary>
        protected const int BUTTON_BASE_KEY = 147;
        /// <summary>
        /// Unlike the other keys this is a mutable instance field; 166 lies five above
        /// BUTTON_SUBTABLE_BASE_KEY.
        /// </summary>
        protected int BUTTON_SUBTABLE_MAX_KEY = 166;

        protected const int BUTTON_GO_TO_PRINT_DOCUMENT_WINDOW_KEY = BUTTON_BASE_KEY + 7;
        protected const string BUTTON_GO_TO_PRINT_DOCUMENT_WINDOW_ICON = "gtpw";
        public const int BUTTON_IMMEDIATE_PRINT_DOCUMENT_1_KEY = BUTTON_BASE_KEY + 8;
        protected const string BUTTON_IMMEDIATE_PRINT_DOCUMENT_1_ICON = "ipd1";
        protected const int BUTTON_PRINT_ORDER_KEY = BUTTON_BASE_KEY + 9;
        protected const string BUTTON_PRINT_ORDER_ICON = "prno";
        protected const int BUTTON_CHANGE_PRICE_KEY = BUTTON_BASE_KEY + 10;
        protected const string BUTTON_CHANGE_PRICE_ICON = "bcpi";
        protected const int BUTTON_MOVE_ROWS_ON_TABLE_KEY = BUTTON_BASE_KEY + 11;
        protected const string BUTTON_MOVE_ROWS_ON_TABLE_ICON = "mrot";
        protected const int BUTTON_CHANGE_ACTIVE_FAMILY_GROUP_KEY = BUTTON_BASE_KEY + 12;
        /// <summary>
        /// The family-group and marcia keys pair with list names rather than icon names.
        /// </summary>
        public const string LIST_NAME_FAMIGLIE_RAGGRUPPAMENTO_ATTIVA = "lfra";
        protected const int BUTTON_PRINT_MARCIA_KEY = BUTTON_BASE_KEY + 13;
        public const string LIST_NAME_MARCE = "lmar";
        protected const int BUTTON_SUBTABLE_BASE_KEY = BUTTON_BASE_KEY + 14;
        protected const string BUTTON_SUBTABLE_BASE_ICON = "sti";

        /// <summary>
        /// Eight owners, one rendering and one touch macro for each of four buttons; being static,
        /// every toolbar command instance shares them.
        /// </summary>
        protected static readonly Due_OrderManMacroOwner
            _goToPrintDocumentWindowToolButtonRenderingMacro
            = new Due_OrderManMacroOwner()
            , _goToPrintDocumentWindowToolButtonTouchMacro
            = new Due_OrderManMacroOwner()
            , _immediatePrintDocumentWindowToolButtonRenderingMacro
            = new Due_OrderManMacroOwner()
            , _immediatePrintDocumentWindowToolButtonTouchMacro
            = new Due_OrderManMacroOwner()
            , _printOrderWindowToolButtonRenderingMacro
            = new Due_OrderManMacroOwner()
            , _printOrderWindowToolButtonTouchMacro
            = new Due_OrderManMacroOwner()
            , _moveRowsWindowToolButtonRenderingMacro
            = new Due_OrderManMacroOwner()
            , _moveRowsWindowToolButtonTouchMacro
            = new Due_OrderManMacroOwner()
            ;

        protected const string BLANK_ICON = "blank";
        /// <summary>
        /// xRight lies exactly one buttonWidth (8) to the right of xLeft.
        /// </summary>
        protected const int tableButtonHeight = 18;
        protected const int buttonWidth = 8;
        protected const int buttonHeight = 19;
        protected const int subTableButtonHeight = 15;
        protected const int xLeft = 146;
        protected const int xRight = 154;
        protected const int maxY = 140;
        /// <summary>
        /// maxY of 140 equals the default y of the scroll bar's down button.
        /// </summary>
        protected const int yStartOffset = 31;

        /// <summary>
        /// Static, so the manager fetched once is reused by every toolbar command.
        /// </summary>
        private static RalvaRioTurniManager _lazyTurniManager;
        public RalvaRioTurniManager TurniManager
        {
            get
            {
                // The pool is queried only while the cache is null; a null result leaves it null,
                // and the next access queries again.
                if (_lazyTurniManager == null)
                    _lazyTurniManager = Due_ManagersPool.GetManager<RalvaRioTurniManager>();
                return _lazyTurniManager;
            }
        }

        #region Settings
        public bool ShowMoveRowsOnTableToolButton
        {
            get
            {
                return GetSimpleSetting("ShowMoveRowsOnTableToolButton", true);
            }
        }

        public bool ShowSubTables
        {
            get
            {
                return GetSimpleSetting("ShowSubTables", true);
            }
        }

        public bool ShowGoToPrintDocumentWindowToolButton
        {
            get
            {
                return GetSimpleSetting("ShowGoToPrintDocumentWindowToolButton", true);
            }
        }

        public bool ShowImmediatePrintDocument1ToolButton
        {
            get
            {
                return GetSimpleSetting("ShowImmediatePrintDocument1ToolButton", true);
            }
        }

        /// <summary>
        /// The fallback is -1 when the setting is absent; the other integer setting,
        /// FamilyGroupCount, falls back to 1.
        /// </summary>
        public int ImmediatePrintDocument1ToolButtonIndex
        {
            get
            {
                return GetSimpleSetting("ImmediatePrintDocument1ToolButtonIndex", -1);
            }
        }

        public bool ShowPrintOrderToolButton
        {
            get
            {
                return GetSimpleSetting("ShowPrintOrderToolButton", true);
            }
        }

        public bool ShowChangePriceToolButton
        {
            get
            {
                return GetSimpleSetting("ShowChangePriceToolButton", true);
            }
        }

        /// <summary>
        /// UseFamilyGrouping and UsaMarce fall back to false; every other boolean setting here
        /// falls back to true.
        /// </summary>
        public bool UseFamilyGrouping
        {
            get
            {
                return GetSimpleSetting("UseFamilyGrouping", false);
            }
        }

        public int FamilyGroupCount
        {
            get
            {
                return GetSimpleSetting("FamilyGroupCount", 1);
            }
        }

        public bool UsaMarce
        {
            get
            {
                return GetSimpleSetting("UsaMarce", false);
            }
        }

        #endregion
    }
}
