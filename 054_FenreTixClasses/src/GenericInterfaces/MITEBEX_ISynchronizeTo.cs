/*
 * Synchronizes the implementer towards a target object of type T.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_ISynchronizeTo<T>
 {
  void SynchronizeTo(T obj);
 }
}
