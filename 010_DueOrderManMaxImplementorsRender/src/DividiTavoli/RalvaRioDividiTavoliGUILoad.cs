/*
 * Load step of the table-split screen: runs the base step, renders the load message for the
 * incoming message and always reports success.
 */
using Due.OrderMan.Core;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.DividiTavoli
{
	public sealed class RalvaRioDividiTavoliGUILoad : RalvaRioDividiTavoliGUIBase
	{
		#region Constructors
		public RalvaRioDividiTavoliGUILoad() : base()
		{
		}
		#endregion Constructors

		#region Overrides of RalvaRioDividiTavoliGUIBase

		public override bool Execute( Due_OrderManDevice device, string msg, System.Collections.Hashtable parameters )
		{
			base.Execute( device, msg, parameters );

			RenderLoadMessage( device, msg );
			return true;
		}
		#endregion Overrides of RalvaRioDividiTavoliGUIBase
	}
}
