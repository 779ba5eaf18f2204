using EldaTor;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using Due.Utils;
using Due.OrderMan.Core;
using zennoLia;
using log4net;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;

namespace Due.OrderMan.Max.Implementors.Rendering.StampaDocumento {
	public sealed class RalvaRioStampaDocumentoGUIHandleEvent : RalvaRioStampaDocumentoGUIBase {
		private ILog _log = LogManager.GetLogger(typeof(RalvaRioStampaDocumentoGUIHandleEvent));
		public RalvaRioStampaDocumentoGUIHandleEvent () { }

		public bool GoToOptionsAfterPrint {
			get {
				return GetAbsoluteSetting<bool>("GoToOptionsAfterPrint", false);
			}
		}
	}
}
