/*
 * Writes the production-centre list to the device at load time and reports how many entries it
 * wrote. The list always gets its header line, then one line per centre returned by the manager;
 * with no manager or a null array the list is closed with no entries and the count is 0. Progress
 * is shown as a detailed label with the count or as the generic load message, and the count is
 * also logged.
 */
using System;
using System.Collections;
using Due.OrderMan.Core;
using Due.Utils;
using EldaTor;
using Due.OrderMan.Core.DAL;
using Due.OrderMan.DAL;
using Due.Sys;
using Due.VisualBasic;
using log4net;
using zennoLia;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.OrderMan.Core.Entities;

namespace Due.OrderMan.Max.Implementors.Rendering.CentriProduzione
{
    public sealed class RalvaRioCentriProduzioneLoad : RalvaRioCentriProduzioneBase
	{
		private static readonly log4net.ILog _log = log4net.LogManager.GetLogger(typeof(RalvaRioCentriProduzioneLoad));

		public RalvaRioCentriProduzioneLoad()
		{
		}

		public override bool Execute(Due_OrderManDevice device, string msg, System.Collections.Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

			if (this.ShowDetailedInfoOnLoad)
			{
				Display.RenderMessage(this.GetLocalizedString("ProductionCentersLoad"), false);	
			}
			else
			{
				RenderLoadMessage(device, msg);	
			}
			
			int totale = this.RenderCentriProduzione(device);

			if (this.ShowDetailedInfoOnLoad)
			{
				Display.RenderMessage(totale, true);
			}

			Due_OrderManDeviceLogUtils.Warn(_log, device, "Rendered " + totale + " items in memory");
			
			return true;
		}

		private int RenderCentriProduzione(Due_OrderManDevice device)
		{
			int count = 0;

			Display.ListfileOpen(LIST_NAME_CENTRI_PRODUZIONE);
			Display.SetListType(0, 0, 0, 0);
			Display.PrintOEM(this.GetLocalizedString("ProductionCenters") + "\r");
			
			if (CentroProduzioneManager != null)
			{
				CentroProduzione[] centriProduzione = CentroProduzioneManager.GetAll();

				if (centriProduzione != null)
				{
					for (Int32 i = 0; i < centriProduzione.Length; i++)
					{
						CentroProduzione centroProduzione = centriProduzione[i];
						// Description and id are the candidates for the line text, with the loop
						// position passed to GetSafeFallBackContent as the fallback.
						Display.PrintOEM(Due_StringUtils.GetSafeFallBackContent(new string[] { centroProduzione.descrizione, centroProduzione.id.ToString() }, i.ToString()) + "\r");
					}

					count = centriProduzione.Length;
				}
			}

			Display.ListfileClose();

			return count;
		}
	}
}
