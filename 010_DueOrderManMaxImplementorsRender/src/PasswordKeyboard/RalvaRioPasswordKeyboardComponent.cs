/*
 * Workflow component for the password keyboard; it only forwards its configuration to the base.
 */
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.PasswordKeyboard
{
    public sealed class RalvaRioPasswordKeyboardComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioPasswordKeyboardComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {

        }
    }
}
