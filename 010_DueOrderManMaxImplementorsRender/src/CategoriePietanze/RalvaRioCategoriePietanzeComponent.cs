/*
 * Workflow component for the dish-category screens; it only passes its configuration to the base
 * class.
 */
using Due.OrderMan.Core;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering.CategoriePietanze
{
	public class RalvaRioCategoriePietanzeComponent : Due_OrderManWorkFlowComponent
	{
		public RalvaRioCategoriePietanzeComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
			: base(commandsConfig)
		{
		}
	}
}
