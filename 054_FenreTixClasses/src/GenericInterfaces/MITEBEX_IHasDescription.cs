/*
 * Read-only and settable description interfaces. Unlike the other pairs here, the settable one
 * does not inherit the read-only one, so implementing one does not satisfy the other.
 */
using FenreTix.Classes.MetaData;
using FenreTix.Classes.DesignPatterns.Adapter;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasDescription_Get<T>
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput,MITEBEX_KeyType.DataField)]
  T Description{get;}
 }

 public interface MITEBEX_IHasDescription<T>
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput,MITEBEX_KeyType.DataField)]
  T Description{get;set;}
 }
}
