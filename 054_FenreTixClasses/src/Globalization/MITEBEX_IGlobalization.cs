/*
 * Holds the outcome of adding a resources assembly, a settable RFC 1766 culture name hiding a
 * read-only one, and access to a globalization service.
 */
using System;

using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Globalization
{
 public enum AddResourcesAssemblyResult
 {
  /// <summary>
  /// Ok and AssemblyAlreadyExists are aliases of these values, so Ok equals NewlyCached.
  /// </summary>
  NewlyCached,
  AlreadyCached,

  // names the files use for the same results
  Ok = NewlyCached,
  AssemblyAlreadyExists = AlreadyCached
 }

 public interface MITEBEX_IHasRFC1766CultureName:MITEBEX_IHasReadOnlyRFC1766CultureName
 {
  new String RFC1766CultureName{get;set;}
 }

 public interface MITEBEX_IHasGlobalizationService
 {
  MITEBEX_IGlobalizationService GlobalizationService{get;}  
 }
}
