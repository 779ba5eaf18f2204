/*
 * Renders a list of tables for the user to pick from. Execute calls GetTables, which walks every
 * room's tables and keeps those accepted by the overridable IsSelectable. It then writes a title
 * line and one line per table into a display list file and shows it. It stores the same list, in
 * display order, in the device property bag under "LastLCTO" and waits for input. Settings read
 * once and cached decide whether amounts are shown and whether tables with a positive amount are
 * wrapped in a highlight format.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.Sys;
using Due.Utils;
using zennoLia;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
	public class RalvaRioTavoliOccupatiShow : RalvaRioSaleTavoliAdvancedBase
	{
		private static ILog _log = LogManager.GetLogger(typeof (RalvaRioTavoliOccupatiShow));

		#region Lazy properties

		/// <summary>
		/// Null means the setting has not been read yet; after the first read the value is reused
		/// for this instance, with true passed as the fallback.
		/// </summary>
		private bool? _lazyHighlightNotEmptyComanda;
		public bool HighlightNotEmptyComanda
		{
			get
			{
                if (_lazyHighlightNotEmptyComanda == null)
                {
                    _lazyHighlightNotEmptyComanda = GetAbsoluteSetting("HighlightNotEmptyComanda").ToBoolNullable(true);
                }
                return _lazyHighlightNotEmptyComanda.Value;
			}
		}

        private bool? _showPrice = null;
        public bool ShowPrice
        {
            get
            {
                if (_showPrice == null)
                {
                    _showPrice = GetAbsoluteSetting("ShowPrice").ToBoolNullable(true);
                }
                return _showPrice.Value;
            }
        }

        /// <summary>
        /// Format string whose {0} receives the built row; the "{0}" fallback leaves the row
        /// unchanged, while "*{0}*" would turn "T5" into "*T5*".
        /// </summary>
        private string _lazyHighlightNotEmptyComandaFormat = null;
		public string HighlightNotEmptyComandaFormat
		{
			get
			{
				if (_lazyHighlightNotEmptyComandaFormat == null)
				{
					_lazyHighlightNotEmptyComandaFormat = GetAbsoluteSetting("HighlightNotEmptyComandaFormat").ToString("{0}");
				}
				return _lazyHighlightNotEmptyComandaFormat;
			}
		}

		#endregion Lazy properties

		public override bool Execute(Due_OrderManDevice device, String msg, Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

			// The list of tables to be shown
			List<Tavolo> tavoli = GetTables(device);

            // Creates the list of occupied tables
            Display.ListfileOpen(LIST_TAVOLI_OCCUPATI);
            Display.SetListType(0, 0, 0, 0);
            Display.PrintOEM(GetTitle(tavoli));
            foreach (var tavolo in tavoli)
            {
                // is there a total amount for this comanda bound to the table
                var comandaImporto = (decimal)((dynamic)tavolo).ImportoComandaAssociata;
                var comandaImportoStr = comandaImporto.ToMoney_00();

                var riga = string.Empty;
                // Only a positive amount adds the price and the highlight: "T5" with 12.5 and
                // ShowPrice on becomes "T5  / E " plus the formatted amount, then gets wrapped;
                // zero shows just "T5".
                if (comandaImporto > 0)
                {
                    riga += tavolo.descrizione;

                    if (ShowPrice)
                    {
                        riga += @"  / E " + comandaImportoStr;
                    }

                    if (this.HighlightNotEmptyComanda)
                    {
                        riga = string.Format(HighlightNotEmptyComandaFormat, riga);
                    }
                }
                else
                {
                    riga += tavolo.descrizione;
                }

                // Each entry ends with '\r', the same terminator the title uses.
                riga += '\r';

                Display.SetEntryType(0, 0, 0, 0);
                Display.PrintOEM(riga);
            }
            Display.ListfileClose();

            device.IsListOpenedOnDisplay = true;
            Display.ListfileShow(LIST_TAVOLI_OCCUPATI, 1, 0, "");

            // Stores the shown tables and waits for the user selection
            device.PropertyBag["LastLCTO"] = tavoli;
            Display.DeviceWaitsForInput(device, true);
            device.SkipNextDeviceWaitsForInputAfterButtonX = true;

			return true;
		}

		/// <summary>
		/// Gets title to show for occupied tables
		/// </summary>
		/// <param name="tables"></param>
		/// <returns></returns>
		protected virtual string GetTitle(List<Tavolo> tables)
		{
			// A null or empty list gets the no-tables title; otherwise the count is prefixed, so
			// three tables give "3 " plus the localized text.
			if (tables == null || tables.Count == 0)
			{
				return GetLocalizedString("TitleNoTablesFound") + '\r';
			}
			return tables.Count + " " + GetLocalizedString("TitleOccupiedTables") + '\r';
		}

		private List<Tavolo> GetTables(Due_OrderManDevice device)
		{
			var allRooms = DAL.GetSale(true);
			var selectableTables = new List<Tavolo>();
			// A null room array yields an empty list, so Execute still renders the no-tables
			// title.
			if (allRooms == null)
			{
				return selectableTables;
			}
			for (int i = 0; i < allRooms.Length; i++)
			{
				Sala sala = allRooms[i];
				foreach (Tavolo tavolo in sala.tavoli)
				{
					if (IsSelectable(tavolo, device))
					{
						selectableTables.Add(tavolo);
					}
				}
			}
			return selectableTables;
		}

		/// <summary>
		/// Only tables that are open, have a concluded comanda, or have a printed bill are listed;
		/// every other state is excluded unless a subclass overrides this.
		/// </summary>
		protected virtual bool IsSelectable(Tavolo t, Due_OrderManDevice device)
		{
            statiTavolo tableState = t.statoTavolo;

	        switch (tableState)
	        {
                case statiTavolo.TAVOLO_APERTO:
                case statiTavolo.TAVOLO_COMANDA_CONCLUSA:
                    return true;
	        }

            if (tableState == statiTavolo.TAVOLO_CONTO_STAMPATO)
            {
                return true;
            }
            // not selectable by default
			return false;
		}
	}
}
