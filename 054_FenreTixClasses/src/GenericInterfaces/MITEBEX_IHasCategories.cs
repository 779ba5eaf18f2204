/*
 * Paired categories interfaces: a read-only base tagged as output, and a derived one whose new
 * settable Categories hides the base property and is tagged input-output.
 */
using FenreTix.Classes.MetaData;
using FenreTix.Classes.DesignPatterns.Adapter;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasCategories_Get<T>
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.Output,MITEBEX_KeyType.DataField)]
  T Categories{get;}
 }

 public interface MITEBEX_IHasCategories<T>:MITEBEX_IHasCategories_Get<T>
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput,MITEBEX_KeyType.DataField)]
  new T Categories{get;set;}
 }
}
