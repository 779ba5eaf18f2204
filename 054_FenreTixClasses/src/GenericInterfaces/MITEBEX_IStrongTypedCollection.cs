/*
 * Reports the base type of the objects a collection holds.
 */
using System;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IStrongTypedCollection
 {
  Type ObjectsBaseType{get;}
  Type getObjectsBaseType();
 }
}
