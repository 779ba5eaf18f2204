/*
 * Draws the fax screen: a title, a table selection button, a production centre selection button
 * and a back button, plus a closing hint once a table and a centre are chosen. With the
 * resetGuiFax flag it first reseeds the selection from the device's current room and table and
 * turns fax input off.
 */
using System.Collections;


using EldaTor;

using Due.OrderMan.Core;
using Due.Utils;

using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.OrderMan.Max.Implementors.Rendering.CentriProduzione;

namespace Due.OrderMan.Max.Implementors.Rendering.FaxCentroProduzione
{
	public sealed class RalvaRioFaxCentroProduzioneGUIShow : RalvaRioFaxCentroProduzioneGUIBase
	{
		public RalvaRioFaxCentroProduzioneGUIShow() : base()
		{
		}

		public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

		    // When rendering is disabled, nothing is drawn and false is returned.
		    if (!device.RenderingEnabled) return false;

			int displayWidth = parameters.SafeGet<int>(Display.WidthParameterName, 160);
			int displayHeight = parameters.SafeGet<int>(Display.HeightParameterName, 160);
			bool resetGuiFax = parameters.SafeGet<bool>("resetGuiFax", false);
			if (resetGuiFax)
			{
				// Room and table are copied only as a pair; if either is missing, both are
				// cleared.
				if (device.Sala != null && device.Tavolo != null)
				{
					SetSala1(device, device.Sala);
					SetTavolo1(device, device.Tavolo);
				}
				else
				{
					SetSala1(device,  null);
					SetTavolo1(device, null);
				}

				SetCentroProduzione(device, null);
				
				FaxHandler.Execute(device, false);
			}

			Display.MessageWindow(GetLocalizedString("Title"));
			int buttonsHeight = 20;
            int buttonsX = 18;
			Display.SetGraphicLocation(3,3);
			Display.RenderMessage(GetLocalizedString("SelectTable"));
			// The list names lslb and cpro passed to these buttons are the ones the event handler
			// matches when a list selection arrives.
			Display.AddButton(displayWidth, BUTTON_1_KEY, "...", "lslb", 8, buttonsHeight, buttonsX, 
				RalvaRioTavoloUtils.GetSalaTavoloDescription(
				    RalvaRioFaxCentroProduzioneGUIBase.GetSala1(device), 
				    RalvaRioFaxCentroProduzioneGUIBase.GetTavolo1(device), true)
			    );

			Display.SetGraphicLocation(3,40);
			Display.RenderMessage(GetLocalizedString("SelectProductionCenter"));
			Display.AddButton(displayWidth, BUTTON_CENTRO_PRODUZIONE_KEY, "...", "cpro", 8, 56, buttonsX, 
				RalvaRioCentroProduzioneUtils.GetCentroProduzioneDescription(RalvaRioFaxCentroProduzioneGUIBase.GetCentroProduzione(device)));

			buttonsHeight = 123;
			Display.AddButton(displayWidth, BUTTON_BACK_TO_OPZIONI_KEY, GetLocalizedString("GoBack"), 4, buttonsHeight, 0);

			// The hint depends only on the table and the centre.
			if (RalvaRioFaxCentroProduzioneGUIBase.GetTavolo1(device) != null && RalvaRioFaxCentroProduzioneGUIBase.GetCentroProduzione(device) != null)
				Display.RenderMessage(GetLocalizedString("EndMessage"), false, 2, 76);

			Display.TouchEnable();
			return true;
		}
	}
}
