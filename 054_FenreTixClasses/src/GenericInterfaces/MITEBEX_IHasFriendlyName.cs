/*
 * Exposes a read-only friendly name of type T, tagged as an input-output data field.
 */
using FenreTix.Classes.MetaData;
using FenreTix.Classes.DesignPatterns.Adapter;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasFriendlyName<T>
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput,MITEBEX_KeyType.DataField)]
  T FriendlyName{get;}
 }
}
