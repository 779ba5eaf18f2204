/*
 * Read-only string InstanceKeyName property, exposed without a setter.
 */
namespace Due.Utils
{
    public interface Due_IIHasInstanceKeyName
    {
        string InstanceKeyName
        {
            get;
        }
    }
}
