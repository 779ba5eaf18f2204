/*
 * Defines the contract for a provider that hands out item handlers by code, combining simple
 * lookup, factory creation and observer notifications. It exposes its factories and creates new
 * item objects from a type, a key or an XML document. GetNewItemContainer can wrap such an object
 * in a handler, with the cache behaviour and evaluator given per call or taken from the settable
 * defaults. Every item lookup, search and bulk operation takes an identity profile, while the
 * cache inspection and clearing members do not.
 */
using System;
using System.Xml;
using System.Collections.Generic;
using System.Linq;

using FenreTix.Classes.Security;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DesignPatterns.Factory;
using FenreTix.Classes.DesignPatterns.Observer;

namespace FenreTix.Classes.DesignPatterns.Provider
{
 /// <summary>
 /// Callback used by GetItemAsync; it carries both the resulting item and an exception, so the
 /// receiver can tell a failed load from a successful one.
 /// </summary>
 public delegate void MITEBEX_ProviderGetItemAsyncFeedback(MITEBEX_IProvider sender,MITEBEX_IItemHandler item,Exception exc);

 public interface MITEBEX_IProvider:MITEBEX_ISimpleProvider<MITEBEX_IItemHandler>,MITEBEX_IGenericAbstractFactory<MITEBEX_IItemHandler>,MITEBEX_IObserverNotificationGenerator
 {
  IList<MITEBEX_IAbstractFactory> Factories{get;}
  /// <summary>
  /// These defaults sit beside the per-call cacheBehaviour and evaluator arguments that GetItem and
  /// GetNewItemContainer also accept.
  /// </summary>
  MITEBEX_CacheBehaviour DefaultNewlyLoadedItemBehaviour{get;set;}
  MITEBEX_IItemHandlerEvaluator DefaultItemEvaluator{get;set;}

  MITEBEX_IFactoryGeneratedObject CreateOrUpdateByXmlDocument(XmlDocument xmlDocument,String codeXPath,MITEBEX_IIdentityProfile identity,MITEBEX_DataSourceSaveMode saveMode);
  /// <summary>
  /// The predicate runs over XML nodes rather than over loaded item objects, and the keys come back
  /// as an IQueryable.
  /// </summary>
  IQueryable<MITEBEX_ICode> QueryKeys(Func<XmlNode,bool> predicate,MITEBEX_IIdentityProfile identity);
  
  Type[] GetSupportedTypes();
  MITEBEX_IFactoryGeneratedObject GetNewItemInstanceFromType(Type itemType,MITEBEX_IIdentityProfile identity);
  MITEBEX_IFactoryGeneratedObject GetNewItemInstanceFromKey(MITEBEX_ICode key,MITEBEX_IIdentityProfile identity);
  /// <summary>
  /// Parameter r has the evaluator type, and it is paired with a cache behaviour for the new
  /// handler.
  /// </summary>
  MITEBEX_IItemHandler GetNewItemContainer(MITEBEX_IFactoryGeneratedObject itemIstance,MITEBEX_CacheBehaviour cacheBehaviour,MITEBEX_IItemHandlerEvaluator r);
  MITEBEX_IItemHandler GetItem(MITEBEX_ICode key,MITEBEX_CacheBehaviour cacheBehaviour,MITEBEX_IItemHandlerEvaluator r,MITEBEX_IIdentityProfile identity);
  /// <summary>
  /// Returns a handler directly and also reports through the feedback delegate.
  /// </summary>
  MITEBEX_IItemHandler GetItemAsync(MITEBEX_ICode code,MITEBEX_ProviderGetItemAsyncFeedback feedbackDelegate,MITEBEX_IIdentityProfile identity);
  
  bool IsItemInCache(MITEBEX_ICode key);
  /// <summary>
  /// Cache support can be asked about either a handler or the raw factory-generated object it
  /// wraps.
  /// </summary>
  bool IsItemSupportedByCache(MITEBEX_IItemHandler itemHandler);
  bool IsItemSupportedByCache(MITEBEX_IFactoryGeneratedObject obj);
  int  ClearCache();

  Boolean Exists(MITEBEX_ICode key,MITEBEX_IIdentityProfile identity);
  /// <summary>
  /// Exists is offered by key or by a predicate over handlers, matching the predicate style of
  /// TrueForAll, Find and FindAll.
  /// </summary>
  Boolean Exists(Predicate<MITEBEX_IItemHandler> match,MITEBEX_IIdentityProfile identity);
  Boolean TrueForAll(Predicate<MITEBEX_IItemHandler> match,MITEBEX_IIdentityProfile identity);
  MITEBEX_IItemHandler Find(Predicate<MITEBEX_IItemHandler> match,MITEBEX_IIdentityProfile identity);
  
  MITEBEX_IItemHandler[] FindAll(Predicate<MITEBEX_IItemHandler> match,MITEBEX_IIdentityProfile identity);

  MITEBEX_IItemHandler[] FindAll(MITEBEX_IIdentityProfile identity);

  /// <summary>
  /// The bulk operations differ in their results: precaching returns the handlers as a list, while
  /// saving returns an int.
  /// </summary>
  List<MITEBEX_IItemHandler> PrecacheAllItems(MITEBEX_IIdentityProfile identity);
  int SaveAllCachedItems(MITEBEX_IIdentityProfile identity);
  int LoadAndSaveAllItems(MITEBEX_IIdentityProfile identity);

  /// <summary>
  /// Search and count handlers are picked by a string key, and their named parameters arrive in a
  /// SortedList ordered by name.
  /// </summary>
  MITEBEX_IItemHandler[] FindBySearchHandler(String searchHandlerKey,SortedList<String,Object> paramsList,MITEBEX_IIdentityProfile identity);
  int CountBySearchHandler(String countHandlerKey,SortedList<String,Object> paramsList,MITEBEX_IIdentityProfile identity);
 }
}
