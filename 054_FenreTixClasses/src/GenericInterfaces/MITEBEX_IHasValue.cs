/*
 * Value of type V, read-only in the base interface and settable in the derived one.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasValueGetSet<V>:MITEBEX_IHasValue<V>
 {
  new V Value{get;set;}
 }

 public interface MITEBEX_IHasValue<V>
 {
  V Value{get;}
 }
}
