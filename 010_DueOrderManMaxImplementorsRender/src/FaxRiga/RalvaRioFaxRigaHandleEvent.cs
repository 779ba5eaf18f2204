/*
 * A sealed fax row event command that adds nothing to its base class.
 */
using log4net;

using EldaTor;

using Due.OrderMan.Core;
using Due.Graphics;
using Due.Utils;

using Due.OrderMan.Max.Implementors.Rendering.Comanda;

namespace Due.OrderMan.Max.Implementors.Rendering.FaxRiga
{
	public sealed class RalvaRioFaxRigaHandleEvent : RalvaRioFaxRigaCommandBase
	{
		public RalvaRioFaxRigaHandleEvent() : base()
		{
		}
	}
}
