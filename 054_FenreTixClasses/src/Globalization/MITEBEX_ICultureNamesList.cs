/*
 * Describes a list of culture names stored as strings that also accepts CultureInfo objects. It
 * returns entries as CultureInfo by index or first position, and resolves fallback cultures from a
 * name or a culture. It can be searched by string and initialized from another weakly typed string
 * list.
 */
using System;
using System.Globalization;
using System.Xml.Serialization;
using FenreTix.Classes.Xml;
using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.Globalization
{
 public interface MITEBEX_ICultureNamesList:MITEBEX_IXmlWeakTypedSerializableDeserializableList<String>,
                                        MITEBEX_IFindAsArrayBySearchString<String>,
                                        MITEBEX_Initialize<MITEBEX_IXmlWeakTypedSerializableDeserializableList<String>>
 {
  void Add(System.Globalization.CultureInfo ci);
  String GetFirstCultureName();
  CultureInfo GetFirstCultureInfo();
  System.Globalization.CultureInfo GetCultureInfo(int index);
  System.Globalization.CultureInfo GetCultureInfoFallBack(String cultureName);
  CultureInfo GetCultureInfoFallBack(CultureInfo ci);
  String GetCultureFallBack(String cultureName);
  /// <summary>
  /// A separately named Safe variant exists beside GetCultureInfoFallBack, which takes the same
  /// string argument.
  /// </summary>
  CultureInfo SafeGetCultureInfoFallBack(String cultureName);
  bool Contains(CultureInfo ci);
 }
}
