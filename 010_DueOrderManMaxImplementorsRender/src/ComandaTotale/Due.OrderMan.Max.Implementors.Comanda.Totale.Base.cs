/*
 * Shared base for the order-total components. It declares the print-order key and five static
 * macro owners, recorded by the load step and replayed by the show step. It also exposes money
 * settings read lazily and cached per instance.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaTotale
{
    using Due.OrderMan.Core;
    using Due.OrderMan.Max.Implementors.Rendering.Comanda;
    using Due.Utils;

    public abstract class RalvaRioComandaTotaleBase : RalvaRioComandaBase
    {
        protected RalvaRioComandaTotaleBase()
            : base() { }

        #region Static macros

        /// <summary>
        /// Load registers this key code as the print-order touch area, and HandleEvent checks for
        /// it.
        /// </summary>
        protected const int BUTTON_PRINT_ORDER_KEY = 111;

        /// <summary>
        /// These fields are static, so every total component instance shares the same recorded
        /// macros.
        /// </summary>
        protected static readonly Due_OrderManMacroOwner _cleanDoubleMoneyMacro = new Due_OrderManMacroOwner();
        protected static readonly Due_OrderManMacroOwner _cleanSingleMoneyMacro = new Due_OrderManMacroOwner();
        protected static readonly Due_OrderManMacroOwner _singleMoneyFontPropMacro = new Due_OrderManMacroOwner();
        protected static readonly Due_OrderManMacroOwner _doubleMoneyFontPropMacro = new Due_OrderManMacroOwner();
        protected static readonly Due_OrderManMacroOwner _printOrderButtonMacro = new Due_OrderManMacroOwner();

        #endregion

        #region Settings

        string _MoneySymbol;
        public string MoneySymbol
        {
            get
            {
                // A setting that returns null is not cached, so it is read again on each access.
                if (_MoneySymbol == null)
                {
                    _MoneySymbol = GetSimpleSetting("MoneySymbol");
                }
                return _MoneySymbol;
            }
        }

        string _MoneySymbol2;
        public string MoneySymbol2
        {
            get
            {
                if (_MoneySymbol2 == null)
                {
                    _MoneySymbol2 = GetSimpleSetting("MoneySymbol2");
                }
                return _MoneySymbol2;
            }
        }

        bool? _ShowDoubleMoneyValues = null;
        public bool ShowDoubleMoneyValues
        {
            get
            {
                if (_ShowDoubleMoneyValues == null)
                {
                    // False is passed as the fallback value for this flag.
                    _ShowDoubleMoneyValues = Due_MathUtils.ToBoolNullable(GetSimpleSetting("ShowDoubleMoneyValues"), false);
                }
                return (bool)_ShowDoubleMoneyValues;
            }
        }

        decimal? _moneyConversionFactor = null;
        public decimal MoneyConversionFactor
        {
            get
            {
                if (_moneyConversionFactor == null)
                {
                    // 0 is passed as the fallback, so a missing factor makes the second currency
                    // total zero.
                    _moneyConversionFactor = Due_MathUtils.ToDecimalNotNullable(GetSimpleSetting("MoneyConversionFactor"), 0);
                }
                return (decimal)_moneyConversionFactor;
            }
        }

        #endregion
    }
}
