/*
 * Short description and short name, each given as a read-only base and a derived interface whose
 * new settable property hides the base one. One public get-set property satisfies both members.
 * Explicit interface implementation is needed only if the two accessors must behave differently.
 */
using System;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.MetaData;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasShortDescription_Get
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.Output,MITEBEX_KeyType.DataField)]
  String ShortDescription{get;}
 }

 public interface MITEBEX_IHasShortDescription:MITEBEX_IHasShortDescription_Get
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput,MITEBEX_KeyType.DataField)]
  new String ShortDescription{get;set;}
 }

 public interface MITEBEX_IHasShortName_Get<T>
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput,MITEBEX_KeyType.DataField)]
  T ShortName{get;}
 }

 public interface MITEBEX_IHasShortName<T>:MITEBEX_IHasShortName_Get<T>
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput,MITEBEX_KeyType.DataField)]
  new T ShortName{get;set;}
 }
}
