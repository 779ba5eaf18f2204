/*
 * Workflow component for the username screens that only passes its commands configuration to the
 * base component.
 */
using Due.OrderMan.Core;
using Due.OrderMan.Max.Implementors.Rendering.UnisciTavoli;

namespace Due.OrderMan.Max.Implementors.Rendering.Usernames
{
    public class RalvaRioUsernamesComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioUsernamesComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
