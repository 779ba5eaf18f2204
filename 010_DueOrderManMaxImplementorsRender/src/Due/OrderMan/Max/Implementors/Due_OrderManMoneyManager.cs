/*
 * Formats money amounts in a primary currency, optionally followed by the amount converted into a
 * second currency. The symbols, the double-display switch and the conversion factor are read from
 * settings on first access and cached per instance; a symbol setting that comes back null is read
 * again on each access.
 */
using System;
using Due.Utils;
using Due.Sys;

namespace Due.OrderMan.Max.Implementors
{
	public class Due_OrderManMoneyManager : Due_BaseManager
	{
		private String _moneySymbol = null;
		private String _moneySymbol2 = null;
		private bool? _showDoubleMoneyValues = null;
		private decimal? _moneyConversionFactor = null;

		public string MoneySymbol
		{
			get
			{
				if (_moneySymbol == null)
				{
					_moneySymbol = this.GetSimpleSetting("MoneySymbol");
				}

				return _moneySymbol;
			}
		}

		public string MoneySymbol2
		{
			get
			{
				if (_moneySymbol2 == null)
				{
					_moneySymbol2 = this.GetSimpleSetting("MoneySymbol2");
				}

				return _moneySymbol2;
			}
		}

		public bool ShowDoubleMoneyValues
		{
			get
			{
				if (!_showDoubleMoneyValues.HasValue)
				{
					_showDoubleMoneyValues = Due_MathUtils.ToBoolNullable(this.GetSimpleSetting("ShowDoubleMoneyValues"), false);
				}

				return _showDoubleMoneyValues.Value;
			}
		}

		public decimal MoneyConversionFactor
		{
			get
			{
				if (!_moneyConversionFactor.HasValue)
				{
					// A missing or unreadable factor becomes 0, so secondary amounts are then 0.
					_moneyConversionFactor = Due_MathUtils.ToDecimalNotNullable(this.GetSimpleSetting("MoneyConversionFactor"), 0);
				}

				return _moneyConversionFactor.Value;
			}
		}

		public string GetMoneyDescriptionByPrimary(decimal primaryMoney)
		{
			decimal secondaryMoney = this.GetSecondaryMoneyValue(primaryMoney);

			if (this.ShowDoubleMoneyValues)
			{
				// Double mode prints the primary amount and MoneySymbol, a slash, then the
				// converted amount and MoneySymbol2.
				return String.Format("{0}{1}/{2}{3}", primaryMoney.ToMoney_00(), this.MoneySymbol, secondaryMoney.ToMoney_00(), this.MoneySymbol2);
			}
			else
			{
				return String.Format("{0}{1}", primaryMoney.ToMoney_00(), this.MoneySymbol);
			}
		}

		public decimal GetSecondaryMoneyValue(decimal primaryMoney)
		{
			// Example: 12.50 with a factor of 2 gives 25.00.
			return primaryMoney * this.MoneyConversionFactor;
		}
	}
}
