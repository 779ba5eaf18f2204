/*
 * Handles input on the table-split screen. A pick from the room list stores a room, and a pick
 * from a room's table list stores a table. Button keys move the device to its next state. A list
 * event stops early when the list was closed with escape or carries no valid index. The OK key
 * runs the split with the chosen table, then shows the main screen, or the options screen when no
 * order or table is left on the device.
 */
using System.Collections;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Utils;
using zennoLia;
using log4net;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.DividiTavoli
{
	public sealed class RalvaRioDividiTavoliGUIHandleEvent : RalvaRioDividiTavoliGUIBase
	{
		private ILog _log = LogManager.GetLogger( typeof( RalvaRioDividiTavoliGUIHandleEvent ) );

		#region Constructors
		public RalvaRioDividiTavoliGUIHandleEvent() : base()
		{
		}
		#endregion Constructors

		#region Overrides of RalvaRioDividiTavoliGUIBase

		public override bool Execute( Due_OrderManDevice device, string msg, Hashtable parameters )
		{
			base.Execute( device, msg, parameters );

			string listName = Due_HashtableUtils.SafeGet( parameters, "listName", string.Empty );

			if ( listName.HasContent() )
			{
				LIST_CLOSING_REASONS closeReason = parameters.GetCloseReason();

				if ( closeReason == LIST_CLOSING_REASONS.CLR_ESC )
				{
					return true;
				}

				int index = Due_HashtableUtils.SafeGet( parameters, "index", -1 );

				if ( index < 0 )
				{
					return true;
				}

				// gestione lista salotavoli:
				// sia nel caso di lista tavoli,
				// sia nel caso di lista sale 
				if ( "lslb" == listName )
				{
					Sala sala = RalvaRioSalaUtils.GetSalaByDeviceListIndex( device, index );
					if ( device.LastTouchButtonPressed == BUTTON_1_KEY )
					{
						SetSala1( device, sala );
						device.ResetGuiRefreshPendingMode();
					}

					return true;
				}
				else if ( RalvaRioSalaUtils.IsCodeSala( listName ) )
				{
					if ( device.LastTouchButtonPressed == BUTTON_1_KEY )
					{
						SetTavolo1( index, device );
						device.ResetGuiRefreshPendingMode();
					}

					device.State = Due_OrderManDeviceStates.RENDER_DIVIDI_TAVOLI_INPUT;

					return true;
				}
			}

			// Key events arrive here, and so do list events whose name is neither the room list
			// nor a room code.
			device.LastKeyCode = parameters.GetSingleKeyCode();

			switch ( device.LastKeyCode )
			{
				case BUTTON_1_KEY:
					// Records the split input screen as the state to resume after the waiting
					// state.
					device.LastResumableState = Due_OrderManDeviceStates.RENDER_DIVIDI_TAVOLI_INPUT;
					device.State = Due_OrderManDeviceStates.WAITING_ACTION_ON_DIVIDI_TAVOLI_GUI;
					return true;

				case BUTTON_OK_KEY:
					try
					{
						ComandaManager.SplitTables( device, GetTavolo1( device ) );

						// If the split leaves no order or no table on the device, both are cleared
						// before going back to the options screen.
						if ( device.Comanda != null && device.Tavolo != null )
						{
							device.LastResumableState = Due_OrderManDeviceStates.RENDER_MAIN;
							device.State = Due_OrderManDeviceStates.RENDER_MAIN;
						}
						else
						{
							device.Comanda = null;
							device.Tavolo = null;

							device.LastResumableState = Due_OrderManDeviceStates.RENDER_OPZIONI_GUI;
							device.State = Due_OrderManDeviceStates.RENDER_OPZIONI_GUI;
						}
					}
					catch ( Due_OrderManException exc )
					{
						Display.MessageBox( GetLocalizedString( "ErrorTitle" ), exc.Message );
						device.LastResumableState = Due_OrderManDeviceStates.RENDER_DIVIDI_TAVOLI_INPUT;
						device.State = Due_OrderManDeviceStates.RENDER_DIVIDI_TAVOLI_INPUT;
					}

					return true;

				case BUTTON_BACK_TO_OPZIONI_KEY:
					device.LastResumableState = Due_OrderManDeviceStates.RENDER_OPZIONI_GUI;
					device.State = Due_OrderManDeviceStates.RENDER_OPZIONI_GUI;
					return true;

				// A key code of -1 goes to the unsupported-key handler, with the options screen
				// passed as its state.
				case -1:
					return Display.HandleUnsupportedKeyCode( device, device.LastKeyCode, Due_OrderManDeviceStates.RENDER_OPZIONI_GUI );

				default:
					return Display.HandleDoubleClick( device, device.LastKeyCode );
			}
		}
		#endregion Overrides of RalvaRioDividiTavoliGUIBase
	}
}
