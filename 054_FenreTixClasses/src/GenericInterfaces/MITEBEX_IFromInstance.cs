/*
 * Fills the implementer from another instance of type T.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IFromInstance<T>
 {
  void FromInstance(T obj);
 }
}
