/*
 * GetInstanceKey returns a key of the caller-chosen generic type T.
 */
namespace Due.Utils
{
    public interface Due_IIHasInstanceKey<T>
    {
        T GetInstanceKey();
    }
}
