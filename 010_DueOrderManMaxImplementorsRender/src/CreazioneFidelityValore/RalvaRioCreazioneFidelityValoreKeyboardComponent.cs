/*
 * Declares an empty abstract command base derived from RalvaRioCommandBase, and a sealed workflow
 * component whose only member is a constructor that passes its configuration to the base class.
 */
using Due.OrderMan.Max.Implementors.Rendering;
using Due.OrderMan.Core;

namespace Due.OrderMan.Max.Implementors.Rendering.CreazioneFidelityValore
{
    public abstract class RalvaRioCreazioneFidelityValoreKeyboardBase : RalvaRioCommandBase
    {

    }


    public sealed class RalvaRioCreazioneFidelityValoreKeyboardComponent : Due_OrderManWorkFlowComponent
    {

        public RalvaRioCreazioneFidelityValoreKeyboardComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
