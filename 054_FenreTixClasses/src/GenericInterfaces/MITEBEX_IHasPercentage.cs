/*
 * Percentage of type V, read-only in the base interface and settable in the derived one.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasPercentageGetSet<V>:MITEBEX_IHasPercentage<V>
 {
  new V Percentage{get;set;}
 }

 public interface MITEBEX_IHasPercentage<V>
 {
  V Percentage{get;}
 }
}
