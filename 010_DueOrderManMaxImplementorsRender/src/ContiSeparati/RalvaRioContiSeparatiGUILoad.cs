/*
 * Runs the base split-bill command, then renders the load message for the given msg, and always
 * returns true.
 */
using Due.OrderMan.Core;
using Due.Sys;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.ContiSeparati
{
    public sealed class RalvaRioContiSeparatiGUILoad : RalvaRioContiSeparatiGUIBase
	{
		#region Methods

		public RalvaRioContiSeparatiGUILoad()
		{
		}

		public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            return true;
		}

		#endregion
	}
}
