/*
 * Declares a sealed manager that adds nothing to Due_OrderManSubOrdersManager and takes all of its
 * behaviour from it.
 */
namespace Due.OrderMan.Core.SpostaRigheComanda
{
    public sealed class Due_OrderManSpostaRigheComandaManager : Due_OrderManSubOrdersManager
    {
    }
}
