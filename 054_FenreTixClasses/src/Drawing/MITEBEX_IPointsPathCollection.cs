/*
 * Describes an untyped list of point paths that declares its element base type, can be reset and
 * serialized to XML, and creates new path instances.
 */
using System.Collections;
using System.Xml.Serialization;

using FenreTix.Classes.Xml;
using FenreTix.Classes.Globalization;
using FenreTix.Classes.GenericInterfaces;


namespace FenreTix.Classes.Drawing
{
 public interface MITEBEX_IPointsPathCollection:MITEBEX_IXmlSerializableDeserializable,IList,MITEBEX_IStrongTypedCollection,MITEBEX_IResettable
 {
  MITEBEX_IPointsPath getNewPointsPath();
 }
}
