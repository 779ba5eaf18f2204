/*
 * Handles the load step of the fax screen: after the base step it renders the load message for the
 * incoming message and reports success.
 */
using System.Collections;

using EldaTor;

using Due.OrderMan.Core;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.FaxCentroProduzione
{
	public sealed class RalvaRioFaxCentroProduzioneGUILoad : RalvaRioFaxCentroProduzioneGUIBase
	{
		public RalvaRioFaxCentroProduzioneGUILoad() : base()
		{
		}

		public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

			RenderLoadMessage(device, msg);
			return true;
		}
	}
}
