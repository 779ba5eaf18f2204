/*
 * Renders the locked-table screen and reacts to its two buttons. Show draws a title, the locked
 * message, the room and table description, a separator and two buttons keyed by the base class
 * constants, then enables touch. HandleEvent reads the key the device reports and either moves the
 * device to the locked main state or clears the table and order and returns to the main state.
 * Both call the base Execute first, and the handler notifies DAL clients before changing state.
 */
using System;
using Due.OrderMan.Core;
using Due.Utils;
using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;

namespace Due.OrderMan.Max.Implementors.Rendering.BloccoTavolo
{
    public class RalvaRioBloccoTavoloGUIComponent : Due_OrderManWorkFlowComponent
	{
		public RalvaRioBloccoTavoloGUIComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
			: base(commandsConfig)
		{
		}
	}

	public sealed class RalvaRioBloccoTavoloGUIHandleEvent : RalvaRioBloccoTavoloGUIBase
	{
		public RalvaRioBloccoTavoloGUIHandleEvent()
		{
		}

		public override bool Execute(Due_OrderManDevice device, string msg, System.Collections.Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

			// LastKeyCode is stored on the device before the switch, so it holds the key even when
			// no case matches and false is returned.
			device.LastKeyCode = Due.OrderMan.Core.MelviTro.GetSingleKeyCode(parameters, -1);

			switch (device.LastKeyCode)
			{
				case BUTTON_SBLOCCA_KEY:

					this.DAL.NotifyClients();
					device.LastResumableState = "RENDER_LOCKED_MAIN";
					device.State = "RENDER_LOCKED_MAIN";

					return true;

				case BUTTON_BACK_TO_COMANDA_KEY:

					// Going back drops the current table and order and resets the room to the
					// device default, so the main screen opens with nothing selected.
					device.Sala = device.SalaDefault;
					device.Tavolo = null;
					device.Comanda = null;

					this.DAL.NotifyClients();
					device.LastResumableState = "RENDER_MAIN";
					device.State = "RENDER_MAIN";

					return true;

				default:

					return false;
			}
		}
	}

	public sealed class RalvaRioBloccoTavoloGUIShow : RalvaRioBloccoTavoloGUIBase
	{
		public RalvaRioBloccoTavoloGUIShow()
		{
		}

		public override bool Execute(Due_OrderManDevice device, string msg, System.Collections.Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

			if (!device.RenderingEnabled)
			{
				return false;
			}

			RalvaRioComandaTotaleShow.SetLastRenderedOrderTotal(device, String.Empty);

			// Width defaults to 160 when the parameters lack it and is passed to the separator
			// line and both buttons.
			int width = Due_HashtableUtils.SafeGet<int>(parameters, Display.WidthParameterName, 160);
			int height_not_used = Due_HashtableUtils.SafeGet<int>(parameters, Display.HeightParameterName, 160);

			Display.MessageWindow(this.GetLocalizedString("Title"));

			Display.RenderMessage(this.GetLocalizedString("TableLocked"), false, 3, 3);
			Display.RenderMessage(RalvaRioTavoloUtils.GetSalaTavoloDescription(device.Sala, device.Tavolo, false), false, 3, 16);

			Display.RenderHorizontalLine(width, 45);

			int y1 = 50;
			int matrix_height = 18;

			Display.AddButton(width, BUTTON_SBLOCCA_KEY, 
				this.GetLocalizedString("UnlockTable"),
				14, y1, matrix_height
				);

			y1 = 123;

			//BACK_TO_ORDER
			Display.AddButton(width, BUTTON_BACK_TO_COMANDA_KEY, 
				this.GetLocalizedString("GoBackToOrder"),
				10, y1, 0);
			
			Display.TouchEnable();

			return true;
		}
	}
}
