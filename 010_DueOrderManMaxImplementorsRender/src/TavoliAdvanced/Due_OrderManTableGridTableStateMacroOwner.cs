namespace Due.OrderMan.Max.Implementors.Rendering.TavoliAdvanced
{
    /// <summary>
    /// Managges stuff for "Tavolo By Graphic" command
    /// </summary>
    public class Due_OrderManTableGridTableStateMacroOwner
    {
        public readonly Due.OrderMan.Core.Due_OrderManMacroOwner Free = new Due.OrderMan.Core.Due_OrderManMacroOwner();
        public readonly Due.OrderMan.Core.Due_OrderManMacroOwner Occupied = new Due.OrderMan.Core.Due_OrderManMacroOwner();
    }
}
