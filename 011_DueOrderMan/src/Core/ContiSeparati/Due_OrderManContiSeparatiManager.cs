/*
 * A sealed subclass of Due_OrderManSubOrdersManager that adds no members and has an empty
 * constructor.
 */
namespace Due.OrderMan.Core.ContiSeparati
{
    public sealed class Due_OrderManContiSeparatiManager : Due_OrderManSubOrdersManager
    {
        public Due_OrderManContiSeparatiManager()
        {
        }
    }
}
