/*
 * Generic contract for attaching an item of type T to the implementer.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IAttach<T>
 {
  void Attach(T item);
 }
}
