/*
 * Prints the logged-in user's name at a position taken from the parameters, 70,151 by default, for
 * a device that has a room, table and order set.
 */
using System.Collections;
using Due.OrderMan.Core;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.UtenteCorrente
{
	public sealed class RalvaRioUtenteCorrenteShow : RalvaRioUtenteCorrenteBase
	{
		#region Constructors
		public RalvaRioUtenteCorrenteShow()
			: base()
		{
		}
		#endregion Constructors

		#region Overrides of RalvaRioUtenteCorrenteBase

		public override bool Execute( Due_OrderManDevice device, string msg, Hashtable parameters )
		{
			base.Execute( device, msg, parameters );

			// Returns false without drawing unless the device and its room, table and order all
			// exist.
			if ( device == null || device.Sala == null || device.Tavolo == null || device.Comanda == null )
			{
				return false;
			}

			if ( !device.RenderingEnabled )
			{
				return false;
			}

			// Draws only when a refresh is due and more than the touch definitions is needed. A
			// line of spaces first blanks the area, so a shorter name leaves no old text behind.
			if ( device.IsRefreshNeededForGui( this ) && !device.IsOnlyTouchDefinitionNeededForGui( this ) )
			{
				int x1 = parameters.SafeGet( "x1", 70 );
				int y1 = parameters.SafeGet( "y1", 151 );

				Display.SetGraphicLocation( x1, y1 );
				Display.FontProp( device, 68, 0, 4 );
				Display.PrintOEM( "         " );

				if ( device.User != null )
				{
					string currentUserNameMessage = string.Format( GetLocalizedString( "CurrentUserName" ), device.User.Username );
					Display.FontProp( device, 4, 0, 4 );

					Display.SetGraphicLocation( x1, y1 );
					Display.PrintOEM( currentUserNameMessage );
				}
			}

			return true;
		}
		#endregion Overrides of RalvaRioUtenteCorrenteBase
	}
}
