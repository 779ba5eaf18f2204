/*
 * Name in two forms: a read-only output property, and a derived interface whose new settable Name
 * hides it and is tagged input-output.
 */
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.MetaData;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasName_Get<T>
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.Output,MITEBEX_KeyType.DataField)]
  T Name{get;}
 }

 public interface MITEBEX_IHasName<T>:MITEBEX_IHasName_Get<T>
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput,MITEBEX_KeyType.DataField)]
  new T Name{get;set;}
 }
}
