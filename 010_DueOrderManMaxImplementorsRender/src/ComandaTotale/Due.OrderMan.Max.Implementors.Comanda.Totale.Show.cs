/*
 * Draws the order total and replays the print-order touch macro. It runs only when rendering is
 * on, an order exists, the component is enabled, and a full refresh rather than a touch-only one
 * is needed. The last drawn total text is kept in the device's PropertyBag, so the text is redrawn
 * only when it changes.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.ComandaTotale
{
    using System.Collections;
    using Due.OrderMan.Core;
    using Due.Utils;

    public sealed class RalvaRioComandaTotaleShow : RalvaRioComandaTotaleBase
    {
        public RalvaRioComandaTotaleShow() 
            : base() { }

        public bool Enabled
        {
            get { return GetAbsoluteSetting<bool>("Enabled"); }
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (!device.RenderingEnabled)
                return false;

            if (device.Comanda == null)
                return false;

            if (!Enabled)
                return false;

            if (device.IsRefreshNeededForGui(this) && !(device.IsOnlyTouchDefinitionNeededForGui(this)))
            {
                if (device.Comanda != null)
                {
                    string oldRenderedTotal = GetLastRenderedOrderTotal(device);

                    string total = string.Empty;
                    if (ShowDoubleMoneyValues)
                    {
                        // In double-money mode the localized format receives the total, the first
                        // symbol, the total multiplied by MoneyConversionFactor, and the second
                        // symbol.
                        total = string.Format(GetLocalizedString("OrderTotalDoubleMoney"),
                            Due_MathUtils.ToMoney_00(device.TotaleComanda), MoneySymbol,
                            Due_MathUtils.ToMoney_00((device.TotaleComanda * MoneyConversionFactor)), MoneySymbol2);
                    }
                    else
                    {
                        total = string.Format(GetLocalizedString("OrderTotal"),
                            Due_MathUtils.ToMoney_00(device.TotaleComanda), MoneySymbol);
                    }

                    if (oldRenderedTotal != total)
                    {
                        // A shorter text would leave old characters visible, so the matching clear
                        // macro runs first. Example: on the first pass the stored total is empty,
                        // so nothing is cleared. Going from a 14-char to a 12-char text clears the
                        // area.
                        bool shortenTotal = total.Length < oldRenderedTotal.Length;

                        if (ShowDoubleMoneyValues)
                        {
                            if (shortenTotal) Channel.RunMacro(device, _cleanDoubleMoneyMacro);
                            Channel.RunMacro(device, _doubleMoneyFontPropMacro);
                            Display.RenderMessage(total, false, 70, 130);
                        }
                        else
                        {
                            if (shortenTotal) Channel.RunMacro(device, _cleanSingleMoneyMacro);
                            Channel.RunMacro(device, _singleMoneyFontPropMacro);
                            Display.RenderMessage(total, false, 70, 126);
                        }
                    }

                    // The total is stored even when unchanged, and the touch area is re-registered
                    // on every full refresh.
                    SetLastRenderedOrderTotal(device, total);

                    Channel.RunMacro(device, _printOrderButtonMacro);
                }
            }

            return true;
        }

        public static void SetLastRenderedOrderTotal(Due_OrderManDevice device, string total)
        {
            device.PropertyBag["LastRenderedOrderTotal"] = total;
        }

        public static string GetLastRenderedOrderTotal(Due_OrderManDevice device)
        {
            // Returns an empty string when no total has been stored yet for this device.
            return Due_StringUtils.ToString(device.PropertyBag["LastRenderedOrderTotal"], string.Empty);
        }
    }
}
