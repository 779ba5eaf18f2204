/*
 * Describes a price as a currency symbol paired with a numeric value, both editable and
 * XML-serializable.
 */
using System;
using System.Security.Principal;
using System.Xml.XPath;
using System.Xml.Serialization ;
using System.Diagnostics.CodeAnalysis ;
using System.ComponentModel;

using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Economy
{
 public interface MITEBEX_IPrice:MITEBEX_IXmlSerializableDeserializable
 {
  [Description("The currency symbol associated to the numeric value"),Browsable(true)]
  String CurrencySymbol{get;set;}

  /// <summary>
  /// Held as Double, so an amount such as 0.10 is stored as the nearest binary fraction rather than
  /// exactly.
  /// </summary>
  [Description("The value that associated to the currency enumator represents the currency value"),Browsable(true)]
  Double Value{get;set;}
 }
}
