/*
 * Describes an application event. It carries a code, extended properties, short and long
 * descriptions and an XML-serializable container, can copy itself from another event, and exposes
 * when it fired.
 */
using System;
using System.ComponentModel;
using System.Xml.XPath;
using System.Xml.Serialization ;
using System.Diagnostics.CodeAnalysis ;

using FenreTix.Classes.Codes;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Xml;
using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.Events
{
 public interface MITEBEX_IEvent:MITEBEX_IHasXmlSerializableContainer<MITEBEX_IXmlSerializable,MITEBEX_IEvent>,
                             MITEBEX_IHasCode<MITEBEX_ICode>,
                             MITEBEX_IHasExtendedProperties,
                             MITEBEX_IHasShortDescription,MITEBEX_IHasDescription<String>,
                             MITEBEX_IFromInstance<MITEBEX_IEvent>
 {
  /// <summary>
  /// Read-only here; ParenthesizePropertyName shows the name in parentheses, which sorts it to the
  /// top of the General category in a PropertyGrid.
  /// </summary>
  [Category("General"),ParenthesizePropertyName(true), DisplayName("Event date"),Description("ActionDate and time of the event firing")]
  DateTime ActionDate{get;}
 }
}
