/*
 * Handles input on the fax screen, where the user picks a room, table and production centre and
 * then writes a fax. List selections are applied first, and each one re-evaluates whether fax
 * input is on. A fax that arrives once all three are set becomes an image, is sent to the centre,
 * and the selection is cleared. Anything else is treated as a key press. The selection is kept on
 * the device through the base class accessors, so it persists across calls.
 */
using System.Collections;

using log4net;

using EldaTor;

using Due.OrderMan.Core;
using Due.Utils;

using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.OrderMan.Max.Implementors.Rendering.CentriProduzione;
using Due.OrderMan.Max.Implementors.Rendering.Fax;

namespace Due.OrderMan.Max.Implementors.Rendering.FaxCentroProduzione
{
	public sealed class RalvaRioFaxCentroProduzioneGUIHandleEvent : RalvaRioFaxCentroProduzioneGUIBase
	{
		private ILog _log = LogManager.GetLogger(typeof(RalvaRioFaxCentroProduzioneGUIHandleEvent));

		public RalvaRioFaxCentroProduzioneGUIHandleEvent() : base()
		{
		}

		public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

			string listName = parameters.SafeGet<string>("listName", string.Empty);
			if (listName.HasContent())
			{
				// A cancelled list, or a missing index that defaults to -1, ends the event as
				// handled without changing any selection.
				EldaTor.LIST_CLOSING_REASONS reason = MelviTro.GetCloseReason(parameters, EldaTor.LIST_CLOSING_REASONS.LCR_USER_OPERATION);
				if (reason == EldaTor.LIST_CLOSING_REASONS.LCR_USER_CANCELLATION) return true;

				int indexInList = parameters.SafeGet<int>("index", -1);
				if (indexInList < 0) return true;

				if ("lslb" == listName)
				{
					zennoLia.Sala selected = RalvaRioSalaUtils.GetSalaByDeviceListIndex(device, indexInList);
					// The selection is applied only when the list was opened from the matching
					// button, but fax input is re-evaluated in every case.
					if (device.LastTouchButtonPressed == BUTTON_1_KEY)
					{
						SetSala1(device, selected);									
						device.ResetGuiRefreshPendingMode();
					}

					ConditionalActivateFax(device);
						
					return true;
				}
				// A list whose name is a room code supplies the table index.
				if (RalvaRioSalaUtils.IsCodeSala(listName))
				{
					if (device.LastTouchButtonPressed == BUTTON_1_KEY)
					{
						RalvaRioFaxCentroProduzioneGUIBase.SetTavolo1(indexInList, device);
						device.ResetGuiRefreshPendingMode();
					}
					ConditionalActivateFax(device);
					device.State = "RENDER_FAX_CENTRO_PRODUZIONE_GUI";											
					return true;
				}                
                
				if ("cpro" == listName)
				{
                    if (device.LastTouchButtonPressed == BUTTON_CENTRO_PRODUZIONE_KEY)
					{
						SetCentroProduzione(device, indexInList);
						device.ResetGuiRefreshPendingMode();
					}
					ConditionalActivateFax(device);
					device.State = "RENDER_FAX_CENTRO_PRODUZIONE_GUI";
					return true;
				}	                
			}

			if(CanHandleFax(device))
			{
				EldaTor.IFAXData faxData = parameters.SafeGet<EldaTor.IFAXData>("faxData", null);
				int expectedPixelCount = parameters.SafeGet<int>("setPixelCount", 0);
				// Without fax data, or with no expected pixels, the event falls through to key
				// handling below.
				if (faxData != null && expectedPixelCount > 0)
				{
					RalvaRioFaxImage image = new RalvaRioFaxImage();
					image.Initialize(faxData, expectedPixelCount, true, FaxResampleWidth, FaxResampleHeight);
				    // The device keeps the same bitmap instance that the flips below mirror in
				    // place, so it holds the flipped image.
				    device.LastFaxImage = image.Bmp;

				    if (FaxFlipX)
						image.FlipX();
 
					if (FaxFlipY)
						image.FlipY();

					CentroProduzioneManager.SendFax(device.Comanda, RalvaRioFaxCentroProduzioneGUIBase.GetSala1(device), RalvaRioFaxCentroProduzioneGUIBase.GetTavolo1(device), RalvaRioFaxCentroProduzioneGUIBase.GetCentroProduzione(device), image);
					// After sending, the room, table and centre are cleared, so the next fax needs
					// a new selection.
					RalvaRioFaxCentroProduzioneGUIBase.SetCentroProduzione(device, null);
					RalvaRioFaxCentroProduzioneGUIBase.SetSala1(device, null);
					RalvaRioFaxCentroProduzioneGUIBase.SetTavolo1(device, null);
					return true;
				}				
			}

			device.LastKeyCode = MelviTro.GetSingleKeyCode(parameters, -1);
            switch (device.LastKeyCode)
			{
				case BUTTON_1_KEY: // Imposta luogo di consegna 1
				{
					// Both selection buttons move to the waiting state and record this screen's
					// render state as the one to resume.
					device.LastResumableState = "RENDER_FAX_CENTRO_PRODUZIONE_GUI";
					device.State = "WAITING_ACTION_ON_FAX_CENTRO_PRODUZIONE_GUI";
					return true;
				}
				case BUTTON_CENTRO_PRODUZIONE_KEY:
				{
					device.LastResumableState = "RENDER_FAX_CENTRO_PRODUZIONE_GUI";
					device.State = "WAITING_ACTION_ON_FAX_CENTRO_PRODUZIONE_GUI";
					return true;
				}
				case BUTTON_BACK_TO_OPZIONI_KEY: // Ritorna alla gui precedente
				{
					// Going back discards the whole selection and the last fax image before
					// returning to the options screen.
					device.ResetGuiRefreshPendingMode();
					RalvaRioFaxCentroProduzioneGUIBase.SetCentroProduzione(device, null);
					RalvaRioFaxCentroProduzioneGUIBase.SetSala1(device, null);
					RalvaRioFaxCentroProduzioneGUIBase.SetTavolo1(device, null);
					device.LastFaxImage = null;

					device.LastResumableState = "RENDER_OPZIONI_GUI";
					device.State = "RENDER_OPZIONI_GUI";

					return true;
				}
			}

            // A missing key code goes to the unsupported-key handler, with the options screen as
            // fallback; any other unhandled code goes to double-click handling.
            if (device.LastKeyCode == -1)
				return Display.HandleUnsupportedKeyCode(device, device.LastKeyCode, "RENDER_OPZIONI_GUI");

			return Display.HandleDoubleClick(device, device.LastKeyCode);
		}

		private void ConditionalActivateFax(Due_OrderManDevice device)
		{
			bool mode = CanHandleFax(device);
			FaxHandler.Execute(device, mode);
		}

		/// <summary>
		/// True only when centre, room and table are all set; this gates both fax input and fax
		/// sending.
		/// </summary>
		private static bool CanHandleFax(Due_OrderManDevice device)
		{
			return
                RalvaRioFaxCentroProduzioneGUIBase.GetCentroProduzione(device) != null &&
                RalvaRioFaxCentroProduzioneGUIBase.GetSala1(device) != null && 
                RalvaRioFaxCentroProduzioneGUIBase.GetTavolo1(device) != null;
		}    
	}
}
