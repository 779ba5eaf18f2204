/*
 * Describes a service that looks up localized objects across added resource assemblies and an
 * application assembly. It keeps an optional string-keyed object cache and raises an event when a
 * locale manager is cached.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Services;
using FenreTix.Classes.Drawing;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Globalization
{
 public delegate void MITEBEX_DynamicResourcesManagerEventHandler(Object sender,MITEBEX_DynamicResourcesManagerEventArgs e);

 public interface MITEBEX_IDynamicResourcesManager:MITEBEX_IService,MITEBEX_ILocaleManager
 {
  Boolean UsesResourcesCache{get;}
  /// <summary>
  /// SortedList keeps its entries ordered by key, so each insert shifts later entries and costs
  /// linear time.
  /// </summary>
  SortedList<String,Object> ObjectsCache{get;}
  MITEBEX_ILocaleManager ApplicationLocaleManager{get;}
  Assembly ApplicationAssemly{get;}

  Boolean GetUsesResourcesCache();
  SortedList<String,Object> GetObjectsCache();
  /// <summary>
  /// The result is an array in which each entry pairs an assembly with the object found in it.
  /// </summary>
  MITEBEX_IDynamicResourcesManager_SearchResult[] GetLocalizedObject(String id,Boolean ignoreApplicationAssembly,Boolean stopAtFirstOccurrency);

  /// <summary>
  /// The result tells a newly cached assembly apart from one already cached.
  /// </summary>
  AddResourcesAssemblyResult AddResourcesAssembly(Assembly a);
  event MITEBEX_DynamicResourcesManagerEventHandler LocaleManagerCached;
  /// <summary>
  /// This raiser is public on the interface, so code outside the implementer can fire
  /// LocaleManagerCached.
  /// </summary>
  void OnLocaleManagerCached(MITEBEX_DynamicResourcesManagerEventArgs e);
  Boolean CanUseAssembly(Assembly assembly);
 }

 public interface MITEBEX_IDynamicResourcesManager_SearchResult
 {
  Assembly ResourceAssembly{get;}
  object ResourceObject{get;}
 }
}
