/*
 * Describes a geographic position in latitude and longitude. It offers string and
 * degrees-minutes-seconds renderings and tests for either pole and for the zero-zero point.
 */
using System;
using System.Xml.Serialization;

using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Geo
{
 public interface MITEBEX_IGeoLocation:MITEBEX_IXmlSerializableDeserializable
 {
  Double Latitude{get;set;}
  Double Longitude{get;set;}
  String LatitudeStr{get;}
  String LongitudeStr{get;}
  String LatitudeDMS{get;}
  String LongitudeDMS{get;}
  Boolean IsNorthPole{get;}
  Boolean IsSouthPole{get;}
  Boolean IsZeroZero{get;}
 }
}
