/*
 * Load step of the document-print screen: after the base setup it renders the load message and
 * reports success, leaving key handling to the HandleEvent step.
 */
using System.Collections;
using System.Data.Objects;
using Due.OrderMan.Core;
using log4net;

namespace Due.OrderMan.Max.Implementors.Rendering.StampaDocumento {
	public sealed class RalvaRioStampaDocumentoGUILoad : RalvaRioStampaDocumentoGUIBase {
		private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioStampaDocumentoGUILoad));

		public RalvaRioStampaDocumentoGUILoad () { }

		public override bool Execute (Due_OrderManDevice device, string msg, Hashtable parameters) {
			base.Execute(device, msg, parameters);

			RenderLoadMessage(device, msg);

			return true;
		}
	}
}
