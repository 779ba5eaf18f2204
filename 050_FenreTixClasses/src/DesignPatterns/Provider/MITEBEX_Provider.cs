/*
 * Resolves items identified by codes through an ordered list of abstract factories and keeps the
 * wrapped results in a sorted cache keyed by code. Each lookup checks the cache first. On a miss,
 * the first factory whose CanGenerateInstancesOfKey accepts the key builds the object,
 * GetNewItemContainer wraps it in an item handler, and the handler is stored when the cache
 * behaviour is Cached. Search, count and query methods fan out across every factory's data source
 * and load uncached keys one at a time. ExecuteRules runs the cache cleanup, and GetItemAsync
 * moves a cache miss onto a BackgroundWorker and reports the result through a callback.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Xml;
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.DesignPatterns.Factory;
using FenreTix.Classes.DesignPatterns.Observer;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.DesignPatterns.Provider
{
    /// <summary>
    /// Acts both as the lookup front end for callers and as the owner passed into every item
    /// handler it creates, so handlers point back to this provider.
    /// </summary>
    public class MITEBEX_Provider : MITEBEX_IProvider, MITEBEX_ISimpleProvider<MITEBEX_IItemHandler>, MITEBEX_IGenericAbstractFactory<MITEBEX_IItemHandler>, MITEBEX_IObserverNotificationGenerator
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_Provider));
        /// <summary>
        /// Behaviour given to items loaded through the overloads that take no explicit cache
        /// behaviour. GetItemAsync, PrecacheAllItems, FindBySearchHandler and
        /// CreateOrUpdateByXmlDocument all use it.
        /// </summary>
        private MITEBEX_CacheBehaviour _defaultNewlyLoadedItemBehaviour;
        public event MITEBEX_ObserverNotificationEventHandler Notification;
        /// <summary>
        /// Order matters: every Find…Factory helper returns the first factory that accepts a key or
        /// type, so an earlier factory shadows later ones for keys they both accept.
        /// </summary>
        private readonly IList<MITEBEX_IAbstractFactory> _factories = new List<MITEBEX_IAbstractFactory>();
        /// <summary>
        /// SortedList orders keys with the default comparer for MITEBEX_ICode, so cached codes must
        /// be comparable with each other. CacheItem and CleanUpCache lock this instance, while the
        /// read paths below enumerate it without a lock.
        /// </summary>
        private SortedList<MITEBEX_ICode, MITEBEX_IItemHandler> _cache = new SortedList<MITEBEX_ICode, MITEBEX_IItemHandler>();
        /// <summary>
        /// GetItem rejects a null evaluator with error 921, so setting DefaultItemEvaluator to null
        /// makes every overload that relies on the default throw.
        /// </summary>
        private MITEBEX_IItemHandlerEvaluator _defaultItemEvaluator = new MITEBEX_ItemHandlerEvaluator();


        /// <summary>
        /// Starts with no factories; until some are added through Factories, every key lookup fails
        /// with error 922 and every scan returns nothing.
        /// </summary>
        public MITEBEX_Provider()
        {
        }

        public MITEBEX_Provider(MITEBEX_IAbstractFactory f)
        {
            if (f == null)
                throw new MITEBEX_ArgumentNullException(912, "f", "Cannot add a null factory to this provider !");
            // A provider built this way starts with exactly one factory.
            _factories.Add(f);
        }

        public MITEBEX_Provider(IEnumerable<MITEBEX_IAbstractFactory> fs)
        {
            if (fs == null)
                throw new MITEBEX_ArgumentNullException(913, "fs", "Cannot add a null set if factories to this provider !");
            // Factories are appended in enumeration order, which becomes their lookup priority.
            foreach (MITEBEX_IAbstractFactory f in fs)
                _factories.Add(f);
        }

        public IList<MITEBEX_IAbstractFactory> Factories
        {
            // Returns the live internal list rather than a copy, so callers can add, remove or
            // reorder factories after construction.
            get { return _factories; }
        }

        public MITEBEX_CacheBehaviour DefaultNewlyLoadedItemBehaviour
        {
            get { return _defaultNewlyLoadedItemBehaviour; }
            set { _defaultNewlyLoadedItemBehaviour = value; }
        }

        public MITEBEX_IItemHandlerEvaluator DefaultItemEvaluator
        {
            get { return _defaultItemEvaluator; }
            set { _defaultItemEvaluator = value; }
        }

        /// <summary>
        /// MITEBEX_Provider.ExecuteRules(object stateInfo)
        /// </summary>
        public void ExecuteRules(object stateInfo)
        {
            // Locks the provider instance, and CleanUpCache then also locks the cache itself, so
            // the cleanup serialises against CacheItem as well as against other ExecuteRules
            // calls. The stateInfo argument is not used.
            lock (this)
            {
                CleanUpCache();
            }
        }

        public MITEBEX_IItemHandler GetItemAsync(MITEBEX_ICode code, MITEBEX_ProviderGetItemAsyncFeedback feedbackDelegate, MITEBEX_IIdentityProfile identity)
        {
            // A cache hit is answered synchronously: the callback runs on the caller's thread
            // before this method returns, and the handler is also returned directly.
            if (IsItemInCache(code))
            {
                MITEBEX_IItemHandler r = GetItem(code, identity);
                if (feedbackDelegate != null)
                {
                    feedbackDelegate(this, r, null);
                }
                return r;
            }

            // The wrapper carries the code, callback and identity into the worker and brings the
            // loaded handler back through e.Result.
            MITEBEX_ProviderGetItemAsyncFeedbackWrapper wrapper = new MITEBEX_ProviderGetItemAsyncFeedbackWrapper(code, feedbackDelegate, identity);
            var p = new BackgroundWorker();
            p.WorkerReportsProgress = true;
            p.WorkerSupportsCancellation = true;
            p.DoWork += GetItemAsync_DoWork;
            // Result is read only when Error is null, because reading
            // RunWorkerCompletedEventArgs.Result after the worker threw raises an exception. On
            // failure the callback receives a null item and the error.
            p.RunWorkerCompleted += (s, e) =>
            {
                if (e.Error != null)
                {
                    if (feedbackDelegate != null)
                        feedbackDelegate(this, null, e.Error);
                }
                else
                    GetItemAsync_RunWorkerCompleted(s, e);
            };
            p.RunWorkerAsync(wrapper);
            // On a cache miss the caller always gets null here and must take the handler from the
            // callback.
            return null;
        }

        void GetItemAsync_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            MITEBEX_ProviderGetItemAsyncFeedbackWrapper wrapper = (MITEBEX_ProviderGetItemAsyncFeedbackWrapper)e.Result;
            if (wrapper.FeedbackDelegate != null)
            {
                // Reached only from the completion lambda when no error occurred, so e.Error is
                // null at this point.
                wrapper.FeedbackDelegate(this, wrapper.RetrievedItem, e.Error);
            }

        }

        void GetItemAsync_DoWork(object sender, DoWorkEventArgs e)
        {
            MITEBEX_ProviderGetItemAsyncFeedbackWrapper wrapper = (MITEBEX_ProviderGetItemAsyncFeedbackWrapper)e.Argument;
            MITEBEX_ICode code = wrapper.Code;
            MITEBEX_IIdentityProfile identity = wrapper.Identity;
            // Runs on a worker thread and uses the default behaviour and evaluator. With a Cached
            // default, the new handler enters the cache from this thread.
            wrapper.RetrievedItem = GetItem(code, DefaultNewlyLoadedItemBehaviour, DefaultItemEvaluator, identity);
            e.Result = wrapper;
        }


        public MITEBEX_IFactoryGeneratedObject GetNewItemInstanceFromType(Type itemType, MITEBEX_IIdentityProfile identity)
        {
            if (itemType == null) throw new MITEBEX_ArgumentNullException(914, "itemType", "Cannot generate an instance with a null type.");
            // Takes the first factory, in list order, that reports it can build the type. Error
            // 915 is thrown when none can.
            MITEBEX_IAbstractFactory f = FindFactoryAbleToGenerateInstancesOfType(itemType);
            if (f == null)
                throw new MITEBEX_ArgumentException(915, string.Format("Unable to find a factory able to generate an item with the given type '{0}'", itemType), "itemType");
            return f.GetNewItemInstanceFromType(itemType, identity);
        }

        public MITEBEX_IItemHandler GetNewItemContainer(MITEBEX_IFactoryGeneratedObject itemIstance, MITEBEX_CacheBehaviour cacheBehaviour, MITEBEX_IItemHandlerEvaluator evaluator)
        {
            // The handler is built for every behaviour. Only Cached puts it in the cache, and
            // CacheItem throws error 925 if the object's type is not among the factories'
            // supported types.
            MITEBEX_IItemHandler itemHandler = new MITEBEX_ItemHandler(this, itemIstance, cacheBehaviour, evaluator);

            if (cacheBehaviour == MITEBEX_CacheBehaviour.Cached)
            {
                CacheItem(itemHandler);
            }
            return itemHandler;
        }

        public MITEBEX_IItemHandler GetItem(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            // returning the item or trying to load it from cache with the default cache behaviour
            return GetItem(key, DefaultNewlyLoadedItemBehaviour, DefaultItemEvaluator, identity);
        }

        public bool Exists(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            // A cached key counts as existing without asking any data source.
            if (IsItemInCache(key))
            {
                return true;
            }
            MITEBEX_IAbstractFactory f = FindFactoryAbleToGenerateInstancesOfKey(key);

            // No factory accepting the key means the key is treated as non-existent rather than as
            // an error.
            if (f == null)
                return false;
            return f.Source.CheckDataExistence(key, identity);

        }

        /// <summary>
        /// Linear scan in list order; null signals that no factory accepts the key.
        /// </summary>
        private MITEBEX_IAbstractFactory FindFactoryAbleToGenerateInstancesOfKey(MITEBEX_ICode key)
        {
            foreach (MITEBEX_IAbstractFactory f in _factories)
            {
                if (f.CanGenerateInstancesOfKey(key))
                    return f;
            }
            return null;
        }

        private MITEBEX_IAbstractFactory FindFactoryAbleToGenerateInstancesOfType(Type t)
        {
            foreach (MITEBEX_IAbstractFactory f in _factories)
            {
                if (f.CanGenerateInstancesOfType(t))
                    return f;
            }
            return null;
        }

        public MITEBEX_IItemHandler GetItem(MITEBEX_ICode key, MITEBEX_CacheBehaviour nib, MITEBEX_IIdentityProfile identity)
        {
            // Same as the full overload, with the provider's default evaluator.
            return GetItem(key, nib, DefaultItemEvaluator, identity);
        }

        public MITEBEX_IItemHandler GetItem(MITEBEX_ICode key, MITEBEX_CacheBehaviour cacheBehaviour, MITEBEX_IItemHandlerEvaluator evaluator, MITEBEX_IIdentityProfile identity)
        {
            if (key == null)
                throw new MITEBEX_ArgumentNullException(919, "key", "The given key is null !");
            if (evaluator == null)
                throw new MITEBEX_ArgumentNullException(921, "evaluator", "The given life rule is null !");

            // A cached handler is returned as is, even when the requested cacheBehaviour or
            // evaluator differ from those it was created with.
            if (IsItemInCache(key))
                return _cache[key];

            MITEBEX_IFactoryGeneratedObject item = GetNewItemInstanceFromKey(key, identity);
            // With Cached behaviour, GetNewItemContainer already stores the handler. The CacheItem
            // call that follows replaces the entry with the same handler, so the cache ends up
            // holding one entry for the code.
            MITEBEX_IItemHandler itemHandler = GetNewItemContainer(item, cacheBehaviour, evaluator);
            if (cacheBehaviour == MITEBEX_CacheBehaviour.Cached)
            {
                CacheItem(itemHandler);
            }
            return itemHandler;
        }

        public MITEBEX_IFactoryGeneratedObject GetNewItemInstanceFromKey(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            MITEBEX_IAbstractFactory f = FindFactoryAbleToGenerateInstancesOfKey(key);
            if (f == null)
                throw new MITEBEX_ArgumentException(922, string.Format("Unable to find a factory able to generate an item with the given key '{0}'", key), "key");
            // The factory's exceptions propagate to the caller.
            return f.GetItem(key, identity);
        }

        /// <summary>
        /// Returns the first match. Cached handlers are tested first in key order, then every
        /// factory's uncached keys are loaded one by one, so a miss can load the whole data set.
        /// </summary>
        public MITEBEX_IItemHandler Find(Predicate<MITEBEX_IItemHandler> match, MITEBEX_IIdentityProfile identity)
        {
            if (match == null)
                throw new MITEBEX_ArgumentNullException(1206, "match", string.Concat("Cannot execute a search inside '", this, "' with a null predicate"));

            // checking cached items
            foreach (KeyValuePair<MITEBEX_ICode, MITEBEX_IItemHandler> kvp in _cache)
            {
                MITEBEX_IItemHandler ih = kvp.Value;
                // SafeCheck filters handlers before the predicate sees them, so match never runs
                // on a handler that fails that check.
                if (MITEBEX_ItemHandler.SafeCheck(ih) && match(ih))
                    return ih;
            }

            // uncached item check
            foreach (MITEBEX_IAbstractFactory f in _factories)
            {
                MITEBEX_ICode[] uncachedKeys = f.Source.GetAllKeys();
                foreach (MITEBEX_ICode uncachedKey in uncachedKeys)
                {
                    if (IsItemInCache(uncachedKey)) continue;
                    // Each uncached key is wrapped as NotCached, so candidates that do not match
                    // are not stored. Unlike the predicate FindAll, a load failure here is not
                    // caught and ends the search with the exception.
                    MITEBEX_IItemHandler uncachedItemContainer = GetNewItemContainer(f.GetItem(uncachedKey, identity), MITEBEX_CacheBehaviour.NotCached, DefaultItemEvaluator);
                    if (MITEBEX_ItemHandler.SafeCheck(uncachedItemContainer) && match(uncachedItemContainer))
                    {
                        // Only the matching item is promoted into the cache, so a repeated search
                        // finds it in the first loop.
                        CacheItem(uncachedItemContainer);
                        return uncachedItemContainer;
                    }
                }
            }
            return null;
        }


        public bool Exists(Predicate<MITEBEX_IItemHandler> match, MITEBEX_IIdentityProfile identity)
        {
            // Runs the same full scan as Find, so a false result may have loaded every uncached
            // item.
            return Find(match, identity) != null;
        }

        public IQueryable<MITEBEX_ICode> QueryKeys(Func<XmlNode, bool> predicate, MITEBEX_IIdentityProfile identity)
        {
            // Stays null when there are no factories, so callers get null instead of an empty
            // query in that case.
            IQueryable<MITEBEX_ICode> result = null;
            foreach (var factory in _factories)
            {
                var factoryResult = factory.Source.QueryKeys(predicate, identity);
                if (result != null)
                    result = result.Concat(factoryResult);
                else
                    result = factoryResult;
            }
            return result;
        }

        /// <summary>
        /// Collects every match, using the same cache-then-sources order as Find. A null match
        /// throws only once a handler passes SafeCheck and the predicate is first called.
        /// </summary>
        public MITEBEX_IItemHandler[] FindAll(Predicate<MITEBEX_IItemHandler> match, MITEBEX_IIdentityProfile identity)
        {
            List<MITEBEX_IItemHandler> listResult = new List<MITEBEX_IItemHandler>();

            // checking cached items
            foreach (KeyValuePair<MITEBEX_ICode, MITEBEX_IItemHandler> kvp in _cache)
            {
                MITEBEX_IItemHandler ih = kvp.Value;
                if (MITEBEX_ItemHandler.SafeCheck(ih) && match(ih))
                    listResult.Add(ih);
            }

            // unchached items check
            foreach (MITEBEX_IAbstractFactory f in _factories)
            {
                MITEBEX_ICode[] uncachedKeys = f.Source.GetAllKeys();
                foreach (MITEBEX_ICode uncachedKey in uncachedKeys)
                {
                    // Skips codes already handled by the cache loop so a cached item is not
                    // reported twice.
                    if (IsItemInCache(uncachedKey)) continue;
                    MITEBEX_IFactoryGeneratedObject uncached = null;
                    try
                    {
                        // A load failure for one key is logged and that key skipped, so one bad
                        // record does not abort the whole scan.
                        uncached = f.GetItem(uncachedKey, identity);
                    }
                    catch (Exception e)
                    {
                        _log.Error("Cannot load item with key " + uncachedKey, e);
                    }
                    if (uncached != null)
                    {
                        MITEBEX_IItemHandler uncachedItemContainer = GetNewItemContainer(uncached, MITEBEX_CacheBehaviour.NotCached, DefaultItemEvaluator);

                        if (MITEBEX_ItemHandler.SafeCheck(uncachedItemContainer) && match(uncachedItemContainer))
                        {
                            // Each match is cached, so a broad predicate can fill the cache with a
                            // large part of the data set.
                            CacheItem(uncachedItemContainer);
                            listResult.Add(uncachedItemContainer);
                        }
                    }
                }
            }
            return listResult.ToArray();
        }


        /// <summary>
        /// Returns every handler that passes SafeCheck. Uncached items are wrapped as NotCached and
        /// are not added to the cache, and load errors propagate instead of being logged.
        /// </summary>
        public MITEBEX_IItemHandler[] FindAll(MITEBEX_IIdentityProfile identity)
        {
            List<MITEBEX_IItemHandler> listResult = new List<MITEBEX_IItemHandler>();

            // cached items
            foreach (KeyValuePair<MITEBEX_ICode, MITEBEX_IItemHandler> kvp in _cache)
            {
                MITEBEX_IItemHandler ih = kvp.Value;
                if (MITEBEX_ItemHandler.SafeCheck(ih))
                    listResult.Add(kvp.Value);
            }

            // unchached items check
            foreach (MITEBEX_IAbstractFactory f in _factories)
            {
                MITEBEX_ICode[] uncachedKeys = f.Source.GetAllKeys();
                foreach (MITEBEX_ICode uncachedKey in uncachedKeys)
                {
                    if (IsItemInCache(uncachedKey)) continue;
                    MITEBEX_IItemHandler uncachedItemContainer = GetNewItemContainer(f.GetItem(uncachedKey, identity), MITEBEX_CacheBehaviour.NotCached, DefaultItemEvaluator);
                    if (MITEBEX_ItemHandler.SafeCheck(uncachedItemContainer))
                    {
                        listResult.Add(uncachedItemContainer);
                    }
                }
            }
            return listResult.ToArray();
        }

        public bool TrueForAll(Predicate<MITEBEX_IItemHandler> match, MITEBEX_IIdentityProfile identity)
        {
            // Loads everything through FindAll first and only then tests the predicate. An empty
            // provider yields true because List.TrueForAll returns true for an empty list.
            List<MITEBEX_IItemHandler> list = new List<MITEBEX_IItemHandler>(FindAll(identity));
            return list.TrueForAll(match);
        }

        public MITEBEX_IItemHandler[] FindBySearchHandler(string searchHandlerKey, SortedList<string, object> paramsList, MITEBEX_IIdentityProfile identity)
        {
            List<MITEBEX_IItemHandler> resultList = new List<MITEBEX_IItemHandler>();
            foreach (var factory in Factories)
            {
                // Each result's Value is an XML node that is turned into a fresh object below, so
                // these items are built outside the cache lookup and key matching.
                var dals = factory.Source.FindBySearchHandler(searchHandlerKey, paramsList, identity);
                foreach (var result in dals)
                {
                    // Every result from a factory is instantiated as that factory's first
                    // supported basic type, whatever its record contains.
                    var item = factory.GetNewItemInstanceFromType(factory.SupportedBasicTypes[0], identity);
                    item.FromXmlNode(result.Value);
                    // Uses the default behaviour, so with a Cached default each found item also
                    // replaces any cached handler with the same code.
                    var itemHandler = GetNewItemContainer(item, DefaultNewlyLoadedItemBehaviour, DefaultItemEvaluator);
                    resultList.Add(itemHandler);
                }
            }
            return resultList.ToArray();
        }

        public int CountBySearchHandler(string countHandlerKey, SortedList<string, object> paramsList, MITEBEX_IIdentityProfile identity)
        {
            // Sums the per-factory counts. For example, sources reporting 3 and 5 give 8.
            int totalCount = 0;
            foreach (var factory in Factories)
                totalCount += factory.Source.CountBySearchHandler(countHandlerKey, paramsList, identity);
            return totalCount;
        }

        /// <summary>
        /// Notification reserved methods
        /// </summary>
        private void RaiseNotification(object sender, MITEBEX_ObserverNotification n)
        {
            // Does nothing when no observer is subscribed.
            if (Notification != null)
                Notification(sender, n);
        }

        public Type[] GetSupportedTypes()
        {
            // Collects the basic types of every factory without duplicates, in first-seen order.
            // For example, factories supporting {A, B} and {B, C} give [A, B, C].
            List<Type> l = new List<Type>();
            foreach (MITEBEX_IAbstractFactory f in _factories)
                foreach (Type t in f.SupportedBasicTypes)
                    if (!l.Contains(t))
                        l.Add(t);
            return l.ToArray();

        }

        public int ClearCache()
        {
            // The count is taken before clearing, so the return value is the number of handlers
            // dropped.
            int result = _cache.Count;
            _cache.Clear();
            return result;
        }

        public bool IsItemInCache(MITEBEX_ICode key)
        {
            // A null key throws error 923 before the cache is touched.
            if (key == null)
                throw new MITEBEX_ArgumentNullException(923, "key", "The given key is empty or null !");
            try
            {
                return _cache.ContainsKey(key);
            }
            catch (Exception e)
            {
                // If ContainsKey throws, the whole cache is discarded and replaced with an empty
                // list, and the key is reported as not cached. Every previously cached handler is
                // dropped from the provider.
                _log.Error("Unexpected error in  MITEBEX_Provider.IsItemInCache -> _cache.ContainsKey(key);. Maybe a MS bug ?", e);
                try
                {
                    _log.Info("Dumping and reallocating cache after inexpected error in  MITEBEX_Provider.IsItemInCache -> _cache.ContainsKey(key);");
                    _cache = new SortedList<MITEBEX_ICode, MITEBEX_IItemHandler>();
                    _log.Info("Dumped and reallocated cache after inexpected error in  MITEBEX_Provider.IsItemInCache -> _cache.ContainsKey(key);");
                }
                catch (Exception ee)
                {
                    _log.Error("Unexpected error trying to dump and reallocate MITEBEX_Provider_cache. Maybe a MS bug ?", ee);
                }
                return false;
            }
        }

        /// <summary>
        /// Adds a handler or replaces the one already stored under its code. Null handlers and
        /// objects whose type no factory supports are rejected with errors 924 and 925.
        /// </summary>
        private void CacheItem(MITEBEX_IItemHandler itemHandler)
        {
            if (itemHandler == null)
                throw new MITEBEX_ArgumentNullException(924, "itemHandler", "The given itemContainer is null !");
            if (!IsItemSupportedByCache(itemHandler))
                throw new MITEBEX_ArgumentException(925, "The given item is not supported by the cache !", "itemHandler");
            lock (_cache)
            {
                // Replacing instead of calling Add on an existing key avoids the duplicate-key
                // exception SortedList.Add would raise.
                if (!_cache.ContainsKey(itemHandler.Code))
                    _cache.Add(itemHandler.Code, itemHandler);
                else
                    _cache[itemHandler.Code] = itemHandler;
            }
        }

        public bool IsItemSupportedByCache(MITEBEX_IItemHandler itemHandler)
        {
            if (itemHandler == null)
                return false;
            // Support is decided by the wrapped object's type, not the handler's own type.
            return IsItemSupportedByCache(itemHandler.DynamicReference);
        }

        public bool IsItemSupportedByCache(MITEBEX_IFactoryGeneratedObject obj)
        {
            // Rebuilds the supported-type list on every call, so factories added later are picked
            // up immediately.
            Type[] supportedTypes = GetSupportedTypes();
            foreach (Type t in supportedTypes)
                if (MITEBEX_UtilsReflection.IsInstanceDerivedFromType(obj, t))
                    return true;
            return false;
        }

        /// <summary>
        /// Loads every key of every factory through GetItem. Items end up in the cache only when
        /// the default behaviour is Cached, and the returned list holds every handler either way.
        /// </summary>
        public List<MITEBEX_IItemHandler> PrecacheAllItems(MITEBEX_IIdentityProfile identity)
        {
            List<MITEBEX_IItemHandler> list = new List<MITEBEX_IItemHandler>();
            foreach (MITEBEX_IAbstractFactory f in _factories)
            {
                MITEBEX_IDAL source = f.Source;
                // A key present in two factories' sources yields two entries in the list, both
                // resolved by GetItem to the same factory or cached handler.
                MITEBEX_ICode[] allcodes = source.GetAllKeys();
                foreach (MITEBEX_ICode c in allcodes)
                {
                    MITEBEX_IItemHandler h = GetItem(c, DefaultNewlyLoadedItemBehaviour, DefaultItemEvaluator, identity);
                    list.Add(h);
                }
            }
            return list;
        }

        private void CleanUpCache()
        {
            if (_log.IsDebugEnabled)
                _log.Debug("CleanUpCache: START");

            lock (_cache)
            {
                try
                {
                    // Keys are copied to an array first so the loop can remove entries without
                    // invalidating an enumerator over the live collection.
                    MITEBEX_ICode[] allCodes = new MITEBEX_ICode[_cache.Keys.Count];
                    _cache.Keys.CopyTo(allCodes, 0);
                    if (_log.IsDebugEnabled)
                        _log.Debug("CleanUpCache: checking " + allCodes.Length + " keys...");
                    foreach (MITEBEX_ICode key in allCodes)
                    {
                        MITEBEX_IItemHandler itemHandler = _cache[key];
                        // Handlers whose instance is deleted are removed outright and are not
                        // flushed.
                        if (itemHandler.IsInstanceDeleted)
                        {
                            if (_log.IsDebugEnabled)
                                _log.Debug("Removing handler from list due to killed state: " + itemHandler);
                            _cache.Remove(key);
                            continue;
                        }
                        if (itemHandler.CandidateForFlush)
                        {
                            if (_log.IsDebugEnabled)
                                _log.Debug("Flushing item from cache: " + itemHandler);
                            // A flushed handler stays in the cache under its code.
                            itemHandler.Flush();
                        }
                    }
                }
                catch (Exception e)
                {
                    // Any exception stops the pass and is only logged, so keys after the failing
                    // one wait until the next ExecuteRules call.
                    _log.Error("Unable to execute CleanUpCache", e);
                }
            }
            if (_log.IsDebugEnabled)
                _log.Debug("CleanUpCache: COMPLETED");
        }

        public int SaveAllCachedItems(MITEBEX_IIdentityProfile identity)
        {
            int saved = 0;
            // Enumerates the live cache without locking it. The count covers handlers with a
            // non-null object, each saved to persistent storage under the given identity.
            foreach (KeyValuePair<MITEBEX_ICode, MITEBEX_IItemHandler> kvp in _cache)
            {
                MITEBEX_IItemHandler ih = kvp.Value;
                if (ih.DynamicReference != null)
                {
                    ih.DynamicReference.SaveData(MITEBEX_DataSourceSaveMode.SaveOnPersistenceMedia, identity);
                    saved++;
                }
            }
            return saved;
        }

        public int LoadAndSaveAllItems(MITEBEX_IIdentityProfile identity)
        {
            int saved = 0;
            // Loads every item through the unfiltered FindAll, so uncached items are saved as
            // well, without entering the cache.
            MITEBEX_IItemHandler[] loadedItems = FindAll(identity);
            foreach (MITEBEX_IItemHandler ih in loadedItems)
            {
                if (ih.DynamicReference != null)
                {
                    ih.DynamicReference.SaveData(MITEBEX_DataSourceSaveMode.SaveOnPersistenceMedia, identity);
                    saved++;
                }
            }
            return saved;
        }


        /// <summary>
        /// MITEBEX_Provider.ToString()
        /// overriding Object
        /// </summary>
        public override string ToString()
        {
            // Reports the factory count and the number of distinct supported types. For example,
            // two factories with types {A, B} and {B, C} give "2 factories, 3 basic types".
            return string.Format(
              "Provider: {0} factories, {1} basic types supported"
              , Factories.Count
              , GetSupportedTypes().Length
            );
        }

        /// <summary>
        /// MITEBEX_Provider.CreateOrUpdateByXmlDocument(XmlDocument xmlDocument, string codeXPath, MITEBEX_IIdentityProfile identity, MITEBEX_DataSourceSaveMode saveMode)
        /// implementing MITEBEX_IProvider
        /// </summary>
        public MITEBEX_IFactoryGeneratedObject CreateOrUpdateByXmlDocument(XmlDocument xmlDocument, string codeXPath, MITEBEX_IIdentityProfile identity, MITEBEX_DataSourceSaveMode saveMode)
        {
            // Returns null without saving when the document is null, when no readable code text is
            // found, or when no factory names a type for the code.
            if (xmlDocument == null) return null;
            // Uses the caller's codeXPath or the default path //code/codeValue, as chosen by the
            // utility, to locate the code in the document.
            string codeXPathToUse = MITEBEX_Utils.GetFirstNotEmptyAndNotNullString(new string[] { codeXPath, "//code/codeValue" });
            string codeString = MITEBEX_Utils.SafeCastToString(xmlDocument.SelectSingleNode(codeXPathToUse));
            if (!MITEBEX_Utils.HasReadableContent(codeString)) return null;
            MITEBEX_StringCode code = new MITEBEX_StringCode(codeString);
            MITEBEX_IFactoryGeneratedObject item = null;
            // An existing item, cached or in a source, is loaded through the default GetItem and
            // overwritten from the document. Otherwise a new instance is created.
            if (Exists(code, identity))
            {
                MITEBEX_IItemHandler itemHandler = GetItem(code, identity);
                item = itemHandler.DynamicReference;
                item.FromXmlDom(xmlDocument);
            }
            else
            {
                Type requestedType = null;
                foreach (var factory in Factories)
                {
                    // The first factory that returns a type for the code decides what is created.
                    requestedType = factory.GetRequestedObjectTypeFromKey(code);
                    if (requestedType != null)
                        break;
                }
                if (requestedType == null)
                    return null;
                item = GetNewItemInstanceFromType(requestedType, identity);
                item.FromXmlDom(xmlDocument);
                MITEBEX_IItemHandler itemHandler = new MITEBEX_ItemHandler(this, item, DefaultNewlyLoadedItemBehaviour, DefaultItemEvaluator);
            }
            // Both the update and the create branch end in a save with the caller's mode, and the
            // saved object, not a handler, is returned.
            item.SaveData(saveMode, identity);
            return item;
        }

        /// <summary>
        /// Carries one asynchronous lookup from GetItemAsync to the worker and back. The worker
        /// sets RetrievedItem, and the completion handler reads it.
        /// </summary>
        public class MITEBEX_ProviderGetItemAsyncFeedbackWrapper : MITEBEX_IImpersonated
        {
            public MITEBEX_ProviderGetItemAsyncFeedbackWrapper(MITEBEX_ICode code, MITEBEX_ProviderGetItemAsyncFeedback feedBackDelegate, MITEBEX_IIdentityProfile identity)
            {
                Code = code;
                FeedbackDelegate= feedBackDelegate;
                Identity = identity;
            }

            public MITEBEX_ICode Code { get; private set; }
            public MITEBEX_ProviderGetItemAsyncFeedback FeedbackDelegate { get; private set; }
            /// <summary>
            /// Null until GetItemAsync_DoWork assigns the loaded handler.
            /// </summary>
            public MITEBEX_IItemHandler RetrievedItem { get; internal set; }
            public MITEBEX_IIdentityProfile Identity { get; private set; }
        }
    }

}
