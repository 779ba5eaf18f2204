/*
 * Exposes a read-only key of type K, tagged as the primary key output field.
 */
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.MetaData;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasKey<K>
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.Output,MITEBEX_KeyType.PrimaryKey)]
  K Key{get;}
 }
}
