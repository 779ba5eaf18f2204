/*
 * Counterpart to attach: detaches an item of type T from the implementer.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IDetach<T>
 {
  void Detach(T item);
 }
}
