/*
 * Exposes free-text notes both as a settable property and as get and set methods, with the setter
 * returning a Boolean.
 */
using System;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.DesignPatterns.Adapter;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasNotes
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput,MITEBEX_KeyType.DataField)]
  string Notes{get;set;}

  String getNotes();
  Boolean setNotes(string n);
 }
}
