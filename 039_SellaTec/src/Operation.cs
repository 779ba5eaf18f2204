/*
 * Names five actions (list all, create, update, delete, get details), numbered 0 to 4 in
 * declaration order.
 */
namespace SellaTec
{
    public enum Operation
    {
        listall,
        create,
        update,
        delete,
        getdetails
    }
}
