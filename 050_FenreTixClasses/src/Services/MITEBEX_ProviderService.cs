/*
 * Gives typed services a common layer over a lazily built MITEBEX_Provider item cache and a list
 * of MITEBEX_IDAL data sources. Each data source added is subscribed to its load, save, delete and
 * related events, and the derived class makes a factory for it, which is appended to the
 * provider's factories. Loaded, saved and deleted events are raised again as observer
 * notifications whose codes come from a list that Reset fills. Most public members forward
 * straight to the provider, whose first use also registers its rule execution on a scheduler
 * timer. The search members combine a derived search with identity-based filtering and conversion
 * to a DataSet, and a small root service closes the file.
 */
using System;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Utils;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Xml;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Trace;

using System.Xml;
using System.Data;
using System.Linq;
using System.Collections.Generic;

using FenreTix.Classes.Membership;
using FenreTix.Classes.Security;
using FenreTix.Classes.Scheduling;
using FenreTix.Classes.Events;
using System.Collections;
using FenreTix.Classes.DesignPatterns.Provider;
using FenreTix.Classes.DesignPatterns.Factory;
using FenreTix.Classes.DesignPatterns.Observer;
using FenreTix.Classes.DesignPatterns.Adapter;

namespace FenreTix.Classes.Services
{
    /// <summary>
    /// BaseType is limited to identity-authorization-driven objects so the
    /// FilterByIdentityAuhorization calls below can check each found item against a mapping key and
    /// an identity.
    /// </summary>
    public abstract class MITEBEX_ProviderService<BaseType>
        : MITEBEX_Service, MITEBEX_IProviderService<BaseType>
        where BaseType : MITEBEX_IdentityAuthorizationDrivenObject
    {
        /// <summary>
        /// Holds every data source passed to AddDataSource, in the order added. Each one in it is
        /// also subscribed to this service's handlers and has a factory in the provider.
        /// </summary>
        private readonly List<MITEBEX_IDAL> _dataSourcesList = new List<MITEBEX_IDAL>();
		/// <summary>
		/// Notification codes, read by position: 0 for DataLoaded, 1 for DataSaved, 2 for
		/// DataDeleted. The list is empty until Reset runs InitializeDataSourceEventsCodes, and the
		/// handlers below index it directly.
		/// </summary>
		private readonly MITEBEX_XmlSerializableStringList _dataSourceEventsCodes = new MITEBEX_XmlSerializableStringList();

        /// <summary>
        /// Raised for the DataLoaded, DataSaved and DataDeleted events of any added data source.
        /// The sender passed on is the data source that raised the event, not this service.
        /// </summary>
        public event MITEBEX_ObserverNotificationEventHandler Notification;

		public MITEBEX_ProviderService(MITEBEX_IService o)
            : base(o) { }

        /// <summary>
        /// A null ds is accepted and leaves the service with no data source. Because AddDataSource
        /// reads Provider, this constructor already calls the derived GetNewItemsProviderInstance
        /// and AllocatesFactory overrides before the derived constructor body has run.
        /// </summary>
        public MITEBEX_ProviderService(MITEBEX_IService o, MITEBEX_IDAL ds)
            : base(o)
        {
            // Any failure while building the provider, subscribing or allocating the factory is
            // wrapped as error 635, with the cause kept as the inner exception.
            try
            {
                if (ds != null)
                    this.AddDataSource(ds);
            }
            catch (Exception e)
            {
                throw new MITEBEX_Exception(635, "Unable to allocate the provider", e);
            }
        }

        /// <summary>
        /// Gives derived classes the live list. Adding to it directly skips the event subscription
        /// and the factory allocation that AddDataSource does.
        /// </summary>
        protected List<MITEBEX_IDAL> DataSourcesList { get { return this._dataSourcesList; } }

        #region services
        private MITEBEX_Provider _lazyProvider = null;
        /// <summary>
        /// Built on the first read by GetNewItemsProviderInstance and kept for the life of the
        /// service. The Reset below does not touch it.
        /// </summary>
        protected MITEBEX_Provider Provider
        {
            get
            {
                if (this._lazyProvider == null)
                {
                    this._lazyProvider = this.GetNewItemsProviderInstance();
                    
                    // Services that get the same scheduler share the timer key providerCacheRules.
                    // The first to build its provider creates the timer with intervals of 100 and
                    // 200 seconds, and later ones only add their own ExecuteRules callback to it.
                    if (!this.RulesScheduler.ExistsTimer(_rulesSchedulerKey))
                        this.RulesScheduler.AddTimer(
                            _rulesSchedulerKey,TimeSpan.FromSeconds(100),
                            TimeSpan.FromSeconds(200), this._lazyProvider.ExecuteRules);
                    else
                        this.RulesScheduler.AddCallback(
                            _rulesSchedulerKey, this._lazyProvider.ExecuteRules);
                }
                return this._lazyProvider;
            }
        }

        private const string _rulesSchedulerKey = "providerCacheRules";
        private MITEBEX_TimerSubSystem _lazyRulesScheduler = null;
        /// <summary>
        /// Looked up through FindService on the first read. If the lookup returns null, the field
        /// stays null and the next read searches again.
        /// </summary>
        public MITEBEX_TimerSubSystem RulesScheduler
        {
            get
            {
                if (this._lazyRulesScheduler == null)
                    this._lazyRulesScheduler = this.FindService<MITEBEX_TimerSubSystem>();
                return this._lazyRulesScheduler;
            }
        }

        private MITEBEX_IRoleSubSystem _lazyRoleSubSystem = null;
        /// <summary>
        /// Requests the concrete MITEBEX_RoleSubSystem and stores it as the interface. Its Provider
        /// is what the username-based search methods pass to each new identity profile.
        /// </summary>
        public MITEBEX_IRoleSubSystem RoleSubSystem
        {
            get
            {
                if (this._lazyRoleSubSystem == null)
                    this._lazyRoleSubSystem = this.FindService<MITEBEX_RoleSubSystem>();
                return this._lazyRoleSubSystem;
            }
        }

        private MITEBEX_IMembershipSubSystem _lazyMembershipSubSystem = null;
        /// <summary>
        /// Same lazy lookup as RoleSubSystem, here for the concrete membership subsystem.
        /// </summary>
        public MITEBEX_IMembershipSubSystem MembershipSubSystem
        {
            get
            {
                if (this._lazyMembershipSubSystem == null)
                    this._lazyMembershipSubSystem = this.FindService<MITEBEX_MembershipSubSystem>();
                return this._lazyMembershipSubSystem;
            }
        }

        #endregion


        #region provider actions

        #region abstracts
        /// <summary>
        /// Called once, on the first read of Provider; the result is cached in _lazyProvider.
        /// </summary>
        protected abstract MITEBEX_Provider GetNewItemsProviderInstance();
        /// <summary>
        /// Called once for each AddDataSource call. The factory returned is appended to
        /// Provider.Factories.
        /// </summary>
        protected abstract MITEBEX_IAbstractFactory AllocatesFactory(MITEBEX_IDAL appoDS);
        /// <summary>
        /// The only search source for the FindAs methods below. They pass the search string through
        /// unchanged, including string.Empty.
        /// </summary>
        public abstract BaseType[] FindAsArrayBySearchString(string searchString, MITEBEX_IIdentityProfile identity);
        #endregion

        /// <summary>
        /// Refills the event codes after the base reset, so the notification handlers can read them
        /// by position.
        /// </summary>
        public override void Reset()
        {
            base.Reset();
            InitializeDataSourceEventsCodes();
        }
        private void InitializeDataSourceEventsCodes()
        {
            // Clearing first keeps the list at exactly three entries however often Reset runs, so
            // the indexes 0, 1 and 2 always point at the same codes.
            this._dataSourceEventsCodes.Clear();
            this._dataSourceEventsCodes.Add("DataLoaded");
            this._dataSourceEventsCodes.Add("DataSaved");
            this._dataSourceEventsCodes.Add("DataDeleted");
        }

        /// <summary>
        /// Returns the codes in the order the handlers index them: DataLoaded, DataSaved,
        /// DataDeleted.
        /// </summary>
        public string[] GetDataSourceEventsCodes()
        {
            return this._dataSourceEventsCodes.ToArray();
        }

        /// <summary>
        /// Prende il <see cref="MITEBEX_IDAL"/> passato in ingresso e lo aggiunge alla lista dei data sources 
        /// associati a questo provider
        /// </summary>
        /// <param name="appoDS"></param>
        public void AddDataSource(MITEBEX_IDAL appoDS)
        {
            // Null is refused with error 638 before any state changes.
            if (appoDS == null)
                throw new MITEBEX_ArgumentNullException(638, "appoDS",
                    "Can't add a null " + typeof(MITEBEX_IDAL) + " reference to " + this);

            // The data source is stored and subscribed before its factory is allocated. If
            // AllocatesFactory or the Provider getter throws, it stays in the list with its
            // handlers attached.
            this._dataSourcesList.Add(appoDS);

            // All ten events are wired to virtual handlers. Only the saved, loaded and deleted
            // handlers do anything here; the others are empty hooks for derived classes.
            appoDS.AllKeysArrayGenerated += this.appoDS_AllKeysArrayGenerated;
            appoDS.AllKeysArrayGenerating += this.appoDS_AllKeysArrayGenerating;
            appoDS.DataDeleted += this.appoDS_DataDeleted;
            appoDS.DataDeleting += this.appoDS_DataDeleting;
            appoDS.DataExistenceChecked += this.appoDS_DataExistenceChecked;
            appoDS.DataExistenceChecking += this.appoDS_DataExistenceChecking;
            appoDS.DataLoaded += this.appoDS_DataLoaded;
            appoDS.DataLoading += this.appoDS_DataLoading;
            appoDS.DataSaved += this.appoDS_DataSaved;
            appoDS.DataSaving += this.appoDS_DataSaving;

            MITEBEX_IAbstractFactory factory =
                this.AllocatesFactory(appoDS);

            // Reading Provider here builds it on the first call and registers its rules on the
            // scheduler.
            this.Provider.Factories.Add(factory);
        }


        protected virtual void appoDS_DataSaving(object sender, MITEBEX_DataSourceSavingEventArgs e) { }
        protected virtual void appoDS_DataSaved(object sender, MITEBEX_DataSourceSavedEventArgs e)
        {
            // Builds a notification only when someone listens. It uses the event code at index 1
            // (DataSaved), a target made of the saved item's code and value, and the identity
            // carried by the event arguments.
            if (this.Notification != null)
            {
                MITEBEX_Event ev = new MITEBEX_Event(
                    new MITEBEX_StringCode(
                    this._dataSourceEventsCodes[1]));

                MITEBEX_ObserverNotificationTarget t =
                    new MITEBEX_ObserverNotificationTarget(e.Code, e.Value);

                MITEBEX_ObserverNotification n =
                    new MITEBEX_ObserverNotification(ev, t, e.Identity);

                this.Notification(sender, n);
            }
        }
        protected virtual void appoDS_DataLoading(object sender, MITEBEX_DataSourceLoadingEventArgs e) { }
        /// <summary>
        /// Same shape as the saved handler, with the code at index 0, DataLoaded.
        /// </summary>
        protected virtual void appoDS_DataLoaded(object sender, MITEBEX_DataSourceLoadedEventArgs e)
        {
            if (this.Notification != null)
            {
                MITEBEX_Event ev = new MITEBEX_Event(
                    new MITEBEX_StringCode(
                    this._dataSourceEventsCodes[0]));

                MITEBEX_ObserverNotificationTarget t =
                    new MITEBEX_ObserverNotificationTarget(e.Code, e.Value);

                MITEBEX_ObserverNotification n =
                    new MITEBEX_ObserverNotification(ev, t, e.Identity);

                this.Notification(sender, n);
            }
        }
        protected virtual void appoDS_DataExistenceChecking(object sender, MITEBEX_DataSourceExistenceCheckingEventArgs e) { }
        protected virtual void appoDS_DataExistenceChecked(object sender, MITEBEX_DataSourceExistenceCheckedEventArgs e) { }
        protected virtual void appoDS_DataDeleting(object sender, MITEBEX_DataSourceDeletingEventArgs e) { }
        /// <summary>
        /// Same shape again, using index 2, DataDeleted.
        /// </summary>
        protected virtual void appoDS_DataDeleted(object sender, MITEBEX_DataSourceDeletedEventArgs e)
        {
            if (this.Notification != null)
            {
                MITEBEX_Event ev = new MITEBEX_Event(
                    new MITEBEX_StringCode(
                    this._dataSourceEventsCodes[2]));

                MITEBEX_ObserverNotificationTarget t =
                    new MITEBEX_ObserverNotificationTarget(e.Code, e.Value);

                MITEBEX_ObserverNotification n =
                    new MITEBEX_ObserverNotification(ev, t, e.Identity);

                this.Notification(sender, n);
            }
        }
        protected virtual void appoDS_AllKeysArrayGenerating(object sender, EventArgs e) { }
        protected virtual void appoDS_AllKeysArrayGenerated(object sender, MITEBEX_EventArgs<MITEBEX_ICode[]> e) { }

        #region MITEBEX_ISynchronized Members
        #region MITEBEX_IFactoryGeneratedObjectContainer Members

        /// <summary>
        /// Like every member in this region, it forwards to Provider, so calling it first also
        /// creates the provider and registers its rules.
        /// </summary>
        public MITEBEX_IFactoryGeneratedObject CreateOrUpdateByXmlDocument(XmlDocument xmlDocument, string codeXPath, MITEBEX_IIdentityProfile identity, MITEBEX_DataSourceSaveMode saveMode)
        {
            return this.Provider.CreateOrUpdateByXmlDocument(xmlDocument, codeXPath, identity, saveMode);
        }

        public int ClearCache()
        {
            return this.Provider.ClearCache();
        }

        /// <summary>
        /// This is the provider's own list. Adding to it here matches the factory step of
        /// AddDataSource but subscribes no data source.
        /// </summary>
        public IList<MITEBEX_IAbstractFactory> Factories
        {
            get { return this.Provider.Factories; }
        }

        #endregion

        /// <summary>
        /// Stored on the provider, not here. The one-key GetItem overload reads it on each call.
        /// </summary>
        public MITEBEX_CacheBehaviour DefaultNewlyLoadedItemBehaviour
        {
            get
            {
                return Provider.DefaultNewlyLoadedItemBehaviour;
            }
            set
            {
                this.Provider.DefaultNewlyLoadedItemBehaviour = value;
            }
        }

        public MITEBEX_IItemHandlerEvaluator DefaultItemEvaluator
        {
            get
            {
                return this.Provider.DefaultItemEvaluator;
            }
            set
            {
                this.Provider.DefaultItemEvaluator = value;
            }
        }
        /// <summary>
        /// Uses the provider's cache behaviour and evaluator defaults as they are at call time, so
        /// changing DefaultItemEvaluator affects later calls.
        /// </summary>
        public MITEBEX_IItemHandler GetItem(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.GetItem(key, this.DefaultNewlyLoadedItemBehaviour, this.DefaultItemEvaluator, identity);
        }
        /// <summary>
        /// Unlike the overload above, this one passes no evaluator, not even the default one, to
        /// the provider's three-argument GetItem.
        /// </summary>
        public MITEBEX_IItemHandler GetItem(MITEBEX_ICode key, MITEBEX_CacheBehaviour cb, MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.GetItem(key, cb, identity);
        }

        /// <summary>
        /// Returns the item's key according to the type of the passed ambiguously typed
        /// instance. <paramref name="o"/> must be an instance of type <see cref="MITEBEX_TrackingHandler"/>
        /// or <see cref="MITEBEX_IFactoryGeneratedObject"/> or a string literal.
        /// Any other types will be treated as unsupported items. If <param name="o"/> is not
        /// supported and <param name="def"/> is not null (meaning that a default value has been
        /// supplied) the default value will be returned. If also the default value is not specified
        /// this method will throw a <see cref="MITEBEX_ArgumentException"/>.
        /// </summary>
        /// <param name="o">an instace of one of the supported types, from which to extract the key.</param>
        /// <param name="def">a default key value which will be returned when the incoming instance type is not supported</param>
        /// <returns>the key relevant to <paramref name="o"/>, when no exceptions are thrown</returns>
        /// <exception cref="MITEBEX_ArgumentException">thrown when <paramref name="o"/> is not supported or null, and the default value <paramref name="def"/> has not been specified, too.</exception>
        protected virtual MITEBEX_ICode GetItemKey(object o, MITEBEX_ICode def)
        {
            // Throws 639 for null even when def is given, because def only covers unsupported
            // types. The checks run in order: a tracking handler is treated as a
            // MITEBEX_ItemHandler and keyed through its DynamicReference; a factory-generated
            // object gives its Code; a string becomes a MITEBEX_StringCode; anything else returns
            // def or throws 640. Example: an int 5 with def null throws 640 naming System.Int32.
            if (o == null)
                throw new MITEBEX_ArgumentNullException(639, "o", "Cannot return the key of a null instance");
            //TrackingHandler
            if (o is MITEBEX_TrackingHandler) return GetItemKey((MITEBEX_ItemHandler)o);
            //FactoryGeneratedObject
            if (o is MITEBEX_IFactoryGeneratedObject) return GetItemKey((MITEBEX_IFactoryGeneratedObject)o);
            //StringLiteral
            if (o is string) return new MITEBEX_StringCode((string)o);
            //not supported
            if (def != null) return def;
            throw new MITEBEX_ArgumentException(640, "Cannot return the key of the unrecognized instance type " + o.GetType().FullName);
        }
        /// <summary>
        /// Returns the key of the passed <see cref="MITEBEX_ItemHandler"/> instance.
        /// </summary>
        /// <exception cref="MITEBEX_ArgumentNullException">thrown when the passed instance of <see cref="MITEBEX_ItemHandler"/> is null.</exception>
        protected virtual MITEBEX_ICode GetItemKey(MITEBEX_ItemHandler handler)
        {
            if (handler == null)
                throw new MITEBEX_ArgumentNullException(641, "handler", "Cannot return the key of a null " + typeof(MITEBEX_ItemHandler) + " instance");
            // A null DynamicReference is reported by the next overload as error 642, not as 641.
            MITEBEX_IFactoryGeneratedObject o = handler.DynamicReference;
            return this.GetItemKey(o);
        }
        /// <summary>
        /// Returns the key of the passed <see cref="MITEBEX_IFactoryGeneratedObject"/> instance.
        /// </summary>
        /// <exception cref="MITEBEX_ArgumentNullException">thrown when the passed instance of <see cref="MITEBEX_IFactoryGeneratedObject"/> is null.</exception>
        protected virtual MITEBEX_ICode GetItemKey(MITEBEX_IFactoryGeneratedObject fgo)
        {
            if (fgo == null)
                throw new MITEBEX_ArgumentNullException(642, "fgo", "Cannot return the key of a null " + typeof(MITEBEX_IFactoryGeneratedObject));
            // The key is the object's own Code; no cache lookup happens.
            return fgo.Code;
        }


        public MITEBEX_IItemHandler GetItem(MITEBEX_ICode key, MITEBEX_CacheBehaviour cacheBehaviour, MITEBEX_IItemHandlerEvaluator r, MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.GetItem(key, cacheBehaviour, r, identity);
        }

        public MITEBEX_IItemHandler GetItemAsync(MITEBEX_ICode code, MITEBEX_ProviderGetItemAsyncFeedback feedbackDelegate, MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.GetItemAsync(code, feedbackDelegate, identity);
        }

        /// <summary>
        /// returns a boolean value indicating if an item exists in cache or should be queried for
        /// loading from the provider.
        /// </summary>
        /// <param name="key">the item key under which it can be accessed in cache eventually</param>
        public bool IsItemInCache(MITEBEX_ICode key)
        {
            // Asks the provider's cache only. A false result says the item would have to be
            // loaded, not that it is absent from the data sources.
            return this.Provider.IsItemInCache(key);
        }
        public bool IsItemSupportedByCache(MITEBEX_IItemHandler itemHandler)
        {
            return this.Provider.IsItemSupportedByCache(itemHandler);
        }

        public bool IsItemSupportedByCache(MITEBEX_IFactoryGeneratedObject obj)
        {
            return this.Provider.IsItemSupportedByCache(obj);
        }

        public Type[] GetSupportedTypes()
        {
            return this.Provider.GetSupportedTypes();
        }

        public MITEBEX_IFactoryGeneratedObject GetNewItemInstanceFromType(Type itemType, MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.GetNewItemInstanceFromType(itemType, identity);
        }

        public MITEBEX_IFactoryGeneratedObject GetNewItemInstanceFromKey(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.GetNewItemInstanceFromKey(key, identity);
        }


        public MITEBEX_IItemHandler GetNewItemContainer(MITEBEX_IFactoryGeneratedObject itemIstance, MITEBEX_CacheBehaviour cacheBehaviour, MITEBEX_IItemHandlerEvaluator r)
        {
            return this.Provider.GetNewItemContainer(itemIstance, cacheBehaviour, r);
        }

        public bool Exists(Predicate<MITEBEX_IItemHandler> match, MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.Exists(match, identity);
        }

        public bool TrueForAll(Predicate<MITEBEX_IItemHandler> match, MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.TrueForAll(match, identity);
        }

        public MITEBEX_IItemHandler Find(Predicate<MITEBEX_IItemHandler> match, MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.Find(match, identity);
        }

        public MITEBEX_IItemHandler[] FindAll(Predicate<MITEBEX_IItemHandler> match, MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.FindAll(match, identity);
        }

        public MITEBEX_IItemHandler[] FindAll(MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.FindAll(identity);
        }

        public bool Exists(MITEBEX_ICode key, MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.Exists(key, identity);
        }

        /// <summary>
        /// The bulk operations here run wholly in the provider. Their lists and counts come back
        /// unchanged.
        /// </summary>
        public List<MITEBEX_IItemHandler> PrecacheAllItems(MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.PrecacheAllItems(identity);
        }

        public int SaveAllCachedItems(MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.SaveAllCachedItems(identity);
        }

        public int LoadAndSaveAllItems(MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.LoadAndSaveAllItems(identity);
        }

        #endregion

        /// <summary>
        /// Each call builds a new identity profile from the username and the role subsystem's
        /// provider, then runs the identity-based search with the given search string.
        /// </summary>
        public DataSet FindAsUsernameAuthorizedMappingDataSetBySearchString(string searchString, string mappingKey, string username)
        {
            return
                this.FindAsIdentityAuthorizedMappingDataSetBySearchString(searchString, mappingKey,
                    new MITEBEX_IdentityProfile(username, RoleSubSystem.Provider));
        }

        /// <summary>
        /// Returns a dataset of objects authorized for a certain operations by a certain user
        /// </summary>
        /// <param name="mappingKey">The <see cref="BaseType"/> data object securable operation</param>
        /// <param name="username">the username of a user</param>
        /// <returns>a dataset of objects of a <see cref="BaseType"/> obtained by filtering this <see cref="MITEBEX_ProviderService"/> items</returns>
        public DataSet FindAsUsernameAuthorizedMappingDataSet(string mappingKey, string username)
        {
            // Goes through the two-argument overload, which adds string.Empty as the search
            // string.
            return FindAsIdentityAuthorizedMappingDataSetBySearchString(mappingKey,
                    new MITEBEX_IdentityProfile(username, RoleSubSystem.Provider));
        }

        /// <summary>
        /// Returns a dataset of objects authorized for a certain operations by a certain identity
        /// </summary>
        /// <param name="mappingKey">The <see cref="BaseType"/> data object securable operation</param>
        /// <param name="identity">the identity that will be impersonated</param>
        /// <returns>a dataset of objects of a <see cref="BaseType"/> obtained by filtering this <see cref="MITEBEX_ProviderService"/> items</returns>
        public DataSet FindAsIdentityAuthorizedMappingDataSetBySearchString(string mappingKey, MITEBEX_IIdentityProfile identity)
        {
            return this.FindAsIdentityAuthorizedMappingDataSetBySearchString(string.Empty, mappingKey, identity);
        }
        public DataSet FindAsIdentityAuthorizedMappingDataSetBySearchString(string searchString, string mappingKey, MITEBEX_IIdentityProfile identity)
        {
            // Searches first, then keeps only the items that FilterByIdentityAuhorization allows
            // for mappingKey. The same identity is used twice, once for the derived search and
            // once for the filter.
            BaseType[] items = FindAsArrayBySearchString(searchString, identity);

            List<BaseType> filterDediredItems = MITEBEX_SecurityUtils.
                FilterByIdentityAuhorization<BaseType>(items, mappingKey, identity);

            // A new adapter is made for each call and turns the filtered list into a DataSet.
            MITEBEX_DataAdapter dataAdapter = new MITEBEX_DataAdapter();
            return dataAdapter.GetDataSet(filterDediredItems);
        }

        /// <summary>
        /// Same search and filter as the DataSet version, returned as an array with no adapter
        /// step.
        /// </summary>
        public BaseType[] FindAsIdentityAuthorizedMappingArrayBySearchString(string searchString, string mappingKey, MITEBEX_IIdentityProfile identity)
        {
            BaseType[] items = FindAsArrayBySearchString(searchString, identity);

            List<BaseType> filterDediredItems = MITEBEX_SecurityUtils.
                FilterByIdentityAuhorization<BaseType>(items, mappingKey, identity);

            return filterDediredItems.ToArray();
        }

        /// <summary>
        /// Returns a dataset of objects obtained filtering this <see cref="MITEBEX_ProviderService"/> object
        /// and converting the so filtered results in a <see cref="DataSet"/>.
        /// </summary>
        /// <param name="identity">the identity that will be impersonated</param>
        /// <returns>a dataset of objects of a <see cref="BaseType"/> obtained by filtering this <see cref="MITEBEX_ProviderService"/> items</returns>
        public DataSet FindAsDataSet(MITEBEX_IIdentityProfile identity)
        {
            // The empty search string is passed to FindAsArrayBySearchString as it is, so what it
            // matches is decided by the derived class.
            return this.FindAsDataSetBySearchString(string.Empty, identity);
        }
        public DataSet FindAsDataSetBySearchString(string searchString, MITEBEX_IIdentityProfile identity)
        {
            // Unlike the authorized-mapping methods, the results are not filtered by identity
            // here; identity reaches only the derived search.
            BaseType[] results = this.FindAsArrayBySearchString
                (searchString, identity);

            MITEBEX_DataAdapter dataAdapter = new MITEBEX_DataAdapter();
            return dataAdapter.GetDataSet(results);
        }

        /// <summary>
        /// Find items based on their associated XMLNode predicate.
        /// </summary>
        public IQueryable<MITEBEX_ICode> QueryKeys(Func<XmlNode, bool> predicate, MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.QueryKeys(predicate, identity);
        }

        /// <summary>
        /// The search handler key and the parameter list are not checked here; the provider
        /// resolves them.
        /// </summary>
        public MITEBEX_IItemHandler[] FindBySearchHandler(string searchHandlerKey, SortedList<string, object> paramsList, MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.FindBySearchHandler(searchHandlerKey, paramsList,identity);
        }

        public int CountBySearchHandler(string searchHandlerKey, SortedList<string, object> paramsList, MITEBEX_IIdentityProfile identity)
        {
            return this.Provider.CountBySearchHandler(searchHandlerKey, paramsList, identity);
        }
        #endregion

    }


    /// <summary>
    /// A concrete service with no provider logic and only a fixed Name.
    /// </summary>
    public class MITEBEX_RootService : MITEBEX_Service
    {
        /// <summary>
        /// Passes null as the MITEBEX_IService argument that the provider services receive from
        /// their callers.
        /// </summary>
        public MITEBEX_RootService() : base(null) { }

        public override string Name
        {
            get
            {
                return "Root Service";
            }
        }

    }

}
