/*
 * Shows the total of the newest preconto stored for the device's table and, when there is one, a
 * Print button; a back button is added whenever the screen is drawn. The total is read directly
 * from the database. It is shown in one currency or, if configured, in two currencies using a
 * conversion factor. The event step handles the OK and back key codes.
 */
using System.Collections;
using System.Data;
using Due.OrderMan.Core;
using Due.Utils;
using Due.Data;

namespace Due.OrderMan.Max.Implementors.Rendering.RecuperoPreconto
{
    public sealed class RalvaRioRecuperoPrecontoGUIShow : RalvaRioRecuperoPrecontoGUIBase
    {
        /// <summary>
        /// Each currency setting is read once and cached per instance. A setting that comes back
        /// null is read again on every access, because null means not yet loaded.
        /// </summary>
        private string _MoneySymbol;
        public string MoneySymbol
        {
            get
            {
                if (_MoneySymbol == null)
                {
                    _MoneySymbol = GetSimpleSetting("MoneySymbol");
                }
                return _MoneySymbol;
            }
        }

        private string _MoneySymbol2;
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

        /// <summary>
        /// Uses false as the conversion fallback.
        /// </summary>
        private bool? _ShowDoubleMoneyValues;
        public bool ShowDoubleMoneyValues
        {
            get
            {
                if (!_ShowDoubleMoneyValues.HasValue)
                {
                    _ShowDoubleMoneyValues = Due_MathUtils.ToBoolNullable(GetSimpleSetting("ShowDoubleMoneyValues"), false);
                }
                return _ShowDoubleMoneyValues.Value;
            }
        }

        /// <summary>
        /// The conversion uses 0 as its fallback, in which case the second currency amount shows 0.
        /// </summary>
        private decimal? _moneyConversionFactor;
        public decimal MoneyConversionFactor
        {
            get
            {
                if (!_moneyConversionFactor.HasValue)
                {
                    _moneyConversionFactor = Due_MathUtils.ToDecimalNotNullable(GetSimpleSetting("MoneyConversionFactor"), 0M);
                }
                return _moneyConversionFactor.Value;
            }
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (!device.RenderingEnabled)
            {
                return false;
            }

            // Both an order and a table must be set; otherwise nothing is drawn and false is
            // returned.
            if (device.Comanda == null || device.Tavolo == null)
            {
                return false;
            }

            int x0 = parameters.SafeGet(Display.WidthParameterName, 160);
            Display.MessageWindow(GetLocalizedString("Title"));

            Display.SetGraphicLocation(3, 3);

            var totale = 0M;

            using (var connection = ConnectionProvider.GetNewConnection())
            {
                var command = connection.CreateCommand();
                command.CommandType = CommandType.Text;

                // Only the newest header for the table is fetched, sorted by creation date
                // descending, and only its TotIvato column is read.
                command.CommandText = "SELECT TOP 1 \r\nNumeroDocumento, \r\nDataCreaz, \r\nRagioneSociale1, \r\nTotIvato,\r\ntavolo, \r\nsala\r\nFrom tabTestatePreconti \r\nWHERE idTavolo=@IdTavolo\r\nORDER BY dataCreaz DESC";
                Due_DbUtils.AddParameter(command, "@IdTavolo", device.TavoloId, DbType.Int32, ParameterDirection.Input);

                connection.Open();

                using (var reader = command.ExecuteReader())
                {
                    if (reader.Read())
                    {
                        // The amount is read as a double with 0 as the default and then cast to
                        // decimal; when there is no row, the total stays at 0.
                        totale = (decimal)Due_MathUtils.ToDoubleNotNullable(reader, "TotIvato", 0d);
                    }
                }
            }

            // A zero or negative total counts as no document: the not-available text is shown and
            // no Print button is added.
            if (totale > 0)
            {
                string descrizione;
                if (ShowDoubleMoneyValues)
                {
                    // Example: a total of 10 with a factor of 2 fills the format with 10 and the
                    // first symbol, then with 20 and the second symbol, each formatted by
                    // ToMoney_00.
                    descrizione = string.Format(
                        GetLocalizedString("OrderTotalDoubleMoney"),
                        totale.ToMoney_00(),
                        MoneySymbol,
                        (totale * MoneyConversionFactor).ToMoney_00(),
                        MoneySymbol2
                    );
                }
                else
                {
                    descrizione = string.Format(
                        GetLocalizedString("OrderTotal"),
                        totale.ToMoney_00(),
                        MoneySymbol
                    );
                }

                Display.RenderMessage(string.Format(GetLocalizedString("Description"), descrizione), false, 10, 20);
                Display.AddButton(x0, BUTTON_OK_KEY, GetLocalizedString("Print"), 80, 123, 0);
            }
            else
            {
                Display.RenderMessage(string.Format(GetLocalizedString("Description"), GetLocalizedString("DocumentNotAvailable")));
            }

            Display.AddButton(x0, BUTTON_BACK_TO_OPZIONI_KEY, GetLocalizedString("GoBack"), 8, 123, 0);
            Display.TouchEnable();

            return true;
        }
    }
}
