/*
 * Exposes a read-only owner of type T, tagged as an output data field.
 */
using FenreTix.Classes.MetaData;
using FenreTix.Classes.DesignPatterns.Adapter;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasOwner<T>
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.Output,MITEBEX_KeyType.DataField)]
  T Owner{get;}
 }
}
