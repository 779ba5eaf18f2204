/*
 * Draws the table-split screen: a title, a prompt, a button that opens the room list and is
 * labelled with the current room and table, a back button, and a split button. The key codes it
 * assigns are the ones the event step handles.
 */
using System.Collections;
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.ComandaTotale;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.Utils;
using log4net;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.DividiTavoli
{
	public sealed class RalvaRioDividiTavoliGUIShow : RalvaRioDividiTavoliGUIBase
	{
		#region Constructors
		public RalvaRioDividiTavoliGUIShow() : base()
		{
		}
		#endregion Constructors

		#region Overrides of RalvaRioDividiTavoliGUIBase

		public override bool Execute( Due_OrderManDevice device, string msg, Hashtable parameters )
		{
			base.Execute( device, msg, parameters );

			if ( !device.RenderingEnabled )
			{
				return false;
			}

			RalvaRioComandaTotaleShow.SetLastRenderedOrderTotal( device, string.Empty );

			// Width defaults to 160 when the parameters lack it, and it is passed to every button.
			int width = Due_HashtableUtils.SafeGet( parameters, Display.WidthParameterName, 160 );
			int height = Due_HashtableUtils.SafeGet( parameters, Display.HeightParameterName, 160 );

			Display.MessageWindow( GetLocalizedString( "Title" ) );

			int btnHeight = 18;

			Display.SetGraphicLocation( 3, 3 );
			Display.RenderMessage( GetLocalizedString( "SelectTable" ) );

			Display.AddButton( width, BUTTON_1_KEY, "...", "lslb", 8, 20, btnHeight, RalvaRioTavoloUtils.GetSalaTavoloDescription( GetSala1( device ), GetTavolo1( device ), true ) );

			Display.AddButton( width, BUTTON_BACK_TO_OPZIONI_KEY, GetLocalizedString( "GoBack" ), 8, 123 );

			// Hiding the split button until a table is stored keeps the OK key from being offered
			// with nothing selected.
			if ( GetTavolo1( device ) != null )
			{
				Display.AddButton( width, BUTTON_OK_KEY, GetLocalizedString( "Split" ), 84, 123 );
			}

			Display.TouchEnable();

			return true;
		}
		#endregion Overrides of RalvaRioDividiTavoliGUIBase
	}
}
