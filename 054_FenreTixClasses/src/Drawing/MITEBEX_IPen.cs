/*
 * Wraps a GDI+ Pen so it can be read and set, reset, and serialized to and from XML.
 */
using System;
using System.Drawing;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Drawing
{
 public interface MITEBEX_IPen:MITEBEX_IXmlSerializableDeserializable,MITEBEX_IResettable
 {
  Pen PenValue{get;set;}
  Pen GetPenValue();
  Boolean SetPenValue(Pen val);
 }
}
