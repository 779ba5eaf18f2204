/*
 * Exposes a settable identifier of generic type T.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasID<T>
 {
  T ID{get;set;}
 }
}
