/*
 * Switches the device's fax input on or off. It sends a command to the display only when the
 * requested mode differs from the state recorded on the device, so repeated requests are no-ops.
 */
using System.Collections;

using log4net;

using EldaTor;

using Due.Graphics;

using Due.OrderMan.Core;
using Due.Utils;

using Due.OrderMan.Max.Implementors.Rendering.Fax;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;

namespace Due.OrderMan.Max.Implementors.Rendering.FaxRiga
{
	public sealed class RalvaRioFaxRigaHandler : RalvaRioCommandBase
	{
		public RalvaRioFaxRigaHandler() : base()
		{
		}

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

		    // A missing or non-boolean mode entry makes this cast throw.
		    bool mode = (bool) parameters["mode"];
			Execute(device, mode);
			return true;
		}

        public void Execute(Due_OrderManDevice device, bool mode)
        {
            if (mode != device.FaxEnabled)
			{
				Display.FaxEnable(mode ? 1 : 0);
				device.FaxEnabled = mode;
			}
        }
	}
}
