/*
 * A sealed workflow component that only passes its commands configuration to the base constructor.
 */
using Due.OrderMan.Core;

using Due.OrderMan.Max.Implementors.Rendering.FaxRiga;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;

namespace Due.OrderMan.Max.Implementors.Rendering.FaxRiga
{
	public sealed class RalvaRioFaxRigaComponent : Due_OrderManWorkFlowComponent
	{
		public RalvaRioFaxRigaComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig) : base(commandsConfig)
		{
		}
	}
}
