/*
 * Exposes a settable URL string, tagged as an input-output data field.
 */
using System;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.MetaData;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasUrl
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput,MITEBEX_KeyType.DataField)]
  String Url{get;set;}
 }
}
