/*
 * Defines the contract for the container a provider hands out for each item. It wraps a
 * factory-generated object and records its caching behaviour, its deletion and renewal state, and
 * its last renewal time. It raises events before and after flushing, and exposes an evaluator
 * whose CanBeFlushed check takes a tracking handler.
 */
using System;

using FenreTix.Classes.Codes;
using FenreTix.Classes.Trace;
using FenreTix.Classes.DesignPatterns.Factory;

namespace FenreTix.Classes.DesignPatterns.Provider
{
 public enum MITEBEX_CacheBehaviour
 {
  CacheItem,
  DontCacheItem,

  // names the files use for the same behaviours
  Cached = CacheItem,
  PermanentCacheWithDynamicReload = CacheItem,
  NotCached = DontCacheItem
 }

 public interface MITEBEX_IItemHandler:MITEBEX_ITrackingHandler,MITEBEX_IHasCode<MITEBEX_ICode>
 {
  event EventHandler AfterFlushing;
  event EventHandler BeforeFlushing;

  MITEBEX_IFactoryGeneratedObject DynamicReference{get;}
  
  MITEBEX_IItemHandlerEvaluator Evaluator{get;}
  
  Boolean IsInstanceDeleted{get;}
  Boolean CandidateForFlush{get;}
  Boolean CanBeRenewed{get;}
  
  MITEBEX_IProvider CreatorProvider{get;}
  
  MITEBEX_CacheBehaviour CacheBehaviour{get;}
  
  MITEBEX_IAbstractFactory CreatorFactory{get;}

  void Flush();
  void NotifyDeletion();

  DateTime LastRenewDateTime{get;}
 }

 public interface MITEBEX_IItemHandlerEvaluator
 {
  Boolean CanBeFlushed(MITEBEX_ITrackingHandler handler);
 }
}
