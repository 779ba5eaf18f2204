/*
 * Keeps the table-split screen's chosen room and table in the device's property bag, so the load,
 * show and event steps share one selection between calls. Setting a room always clears the table,
 * so a table must be set after its room.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using zennoLia;
using log4net;
using EldaTor;

namespace Due.OrderMan.Max.Implementors.Rendering.DividiTavoli
{
	public abstract class RalvaRioDividiTavoliGUIBase : RalvaRioComandaBase
	{
		#region Constants
		protected const int BUTTON_1_KEY = 135;
		protected const int BUTTON_OK_KEY = 137;
		protected const int BUTTON_BACK_TO_OPZIONI_KEY = 138;
		#endregion Constants

		#region Constructors
		protected RalvaRioDividiTavoliGUIBase() : base()
		{
		}
		#endregion Constructors

		#region Methods
		#region Custom Data Keys
		#region Dividi: Tavolo 1
		public static Tavolo GetTavolo1( Due_OrderManDevice device )
		{
			return (Tavolo)device.PropertyBag[ "DividiTavoli_Tavolo_1" ];
		}

		/// <summary>
		/// Looks the table up by list index within the room already stored. A null result also
		/// clears the room, and clearing the room clears the table again.
		/// </summary>
		public static void SetTavolo1( int index, Due_OrderManDevice device )
		{
			Tavolo t = RalvaRioTavoloUtils.GetTavoloByDeviceListIndex( GetSala1( device ), index );
			SetTavolo1( device, t );
			if ( t == null )
			{
				SetSala1( device, null );
			}
		}

		public static void SetTavolo1( Due_OrderManDevice device, Tavolo t )
		{
			device.PropertyBag[ "DividiTavoli_Tavolo_1" ] = t;
		}
		#endregion Dividi: Tavolo 1

		#region Dividi: Sala 1
		public static Sala GetSala1( Due_OrderManDevice device )
		{
			return (Sala)device.PropertyBag[ "DividiTavoli_Sala_1" ];
		}

		public static void SetSala1( Due_OrderManDevice device, Sala s )
		{
			device.PropertyBag[ "DividiTavoli_Sala_1" ] = s;
			SetTavolo1( device, null );
		}
		#endregion Dividi: Sala 1
		#endregion Custom Data Keys
		#endregion Methods
	}
}
