/*
 * Looks up localized resources across an ordered list of locale managers, each built over one
 * assembly. The constructor can put the application assembly's manager first, and
 * AddResourcesAssembly appends further assemblies once they pass CanUseAssembly.
 * GetLocalizedObject(id, ignore, stop) walks that list in order. Every typed getter (icon, image,
 * string, object) reaches it through GetLocalizedObject(id, def). The manager at index 0 supplies
 * the current culture, and that culture name prefixes the keys of a shared cache of first-found
 * objects, so after SetCurrentCulture later lookups use different cache entries.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Reflection;
using System.Collections.Generic;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Services;
using log4net;
using System.Security.Permissions;
using System.Collections;

namespace FenreTix.Classes.Globalization
{
	[Serializable()]
	public sealed class MITEBEX_DynamicResourcesManager : MITEBEX_Service, MITEBEX_IDynamicResourcesManager
	{
		private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_DynamicResourcesManager));

		private readonly Assembly applicationAssembly = null;
		/// <summary>
		/// Tells GetLocalizedObject whether index 0 really holds the application assembly's
		/// manager, so that ignoring the application assembly skips the right entry.
		/// </summary>
		private readonly bool localeManagerForApplicationAssemblyWasGenerated = false;
		/// <summary>
		/// Search order: index 0 is the application manager when one was generated, otherwise the
		/// first added assembly; later entries follow in order of addition, and
		/// AddResourcesAssembly keeps out a second manager for the same assembly full name.
		/// </summary>
		private readonly List<MITEBEX_LocaleManager> localeManagersCollection = new List<MITEBEX_LocaleManager>();

		/// <summary>
		/// Always true here; even so, the cache is read and filled only for first-occurrence
		/// searches that include the application assembly.
		/// </summary>
		private readonly bool usesResourcesCache = true;
		/// <summary>
		/// This is a key=value hash table that cache already obtained resource object. The key is the search id, the value it's the object.
		/// </summary>
		private readonly SortedList<string, object> objectsCache = new SortedList<string, object>();

		/// <summary>
		/// A null assembly throws; when generation is off the list starts empty and
		/// ApplicationLocaleManager stays null until an assembly is added.
		/// </summary>
		public MITEBEX_DynamicResourcesManager(MITEBEX_IService o, Assembly appAssembly, bool generateLocaleManagerForApplicationAssembly) : base(o)
		{
			if (appAssembly == null)
			{
				MITEBEX_DynamicResourcesManagerException ex = new MITEBEX_DynamicResourcesManagerException("Can't instanciate a Dynamic Resource Manager without a valid application assembly !");
				throw ex;
			}

			applicationAssembly = appAssembly;

			if (generateLocaleManagerForApplicationAssembly)
			{
				_log.Info("MITEBEX_DynamicResourcesManager will use the assembly " + appAssembly.FullName);
				localeManagersCollection.Add(new MITEBEX_LocaleManager(appAssembly));
				localeManagerForApplicationAssemblyWasGenerated = true;
			}
		}
		
		/// <summary>
		/// Returns whatever sits at index 0, which is the first added assembly's manager when the
		/// constructor generated none; null on an empty list.
		/// </summary>
		private MITEBEX_LocaleManager GetApplicationLocaleManager()
		{
			if (localeManagersCollection.Count < 1)
				return null;
		
			return localeManagersCollection[0];
		}

		#region Properties

		public bool UsesResourcesCache
		{
			get
			{
				return GetUsesResourcesCache();
			}
		}
		
		/// <summary>
		/// Returns the live cache itself, not a copy, so callers see and can change the same
		/// entries the lookups use.
		/// </summary>
		public SortedList<string, object> ObjectsCache
		{
			get
			{
				return GetObjectsCache();
			}
		}
		
		public MITEBEX_ILocaleManager ApplicationLocaleManager
		{
			get
			{
				return GetApplicationLocaleManager();
			}		
		}

		public Assembly ApplicationAssemly
		{
			get
			{
				return applicationAssembly;
			}
		}

		#endregion

		#region Methods

		public bool GetUsesResourcesCache()
		{
			return usesResourcesCache;
		}
		
		public SortedList<string, object> GetObjectsCache()
		{
			return objectsCache;
		}
		
		/// <summary>
		/// Prefixes the culture so the same id is cached once per culture, e.g. id "Title" in
		/// culture "it-IT" gives the key "it-IT_Title".
		/// </summary>
		private static string GetFullLocalizedIdForCachedItems(string resourceID, string cultureName)
		{
			return cultureName + "_" + resourceID;
		}

		public MITEBEX_IDynamicResourcesManager_SearchResult[] GetLocalizedObject(string id, bool ignoreApplicationAssembly, bool stopAtFirstOccurrency)
		{
			// Cached entries are single first-found objects from a search that included the
			// application assembly, so only that same kind of search may use them; a hit returns
			// one result with a null assembly.
			if (UsesResourcesCache && stopAtFirstOccurrency && !ignoreApplicationAssembly)
			{
				string newId = GetFullLocalizedIdForCachedItems(id, CurrentCultureName);
				_log.Info("Searching for cached resource '" + newId + "'... [ignoreApplicationAssembly=" + ignoreApplicationAssembly + ",stopAtFirstOccurrency=" + stopAtFirstOccurrency + "]");
				
				if (objectsCache.ContainsKey(newId))
				{
					_log.Info("Found cached resource '" + newId);
					MITEBEX_IDynamicResourcesManager_SearchResult[] result = new MITEBEX_IDynamicResourcesManager_SearchResult[1];
					object o = objectsCache[newId];
					result[0] = new MITEBEX_DynamicResourcesManager_SearchResult(o, null);
					return result;
				}
			}
			
			_log.Info("Searching for resource '" + id + "'... [ignoreApplicationAssembly=" + ignoreApplicationAssembly + ",stopAtFirstOccurrency=" + stopAtFirstOccurrency + "]");
			List<MITEBEX_DynamicResourcesManager_SearchResult> tempResults = new List<MITEBEX_DynamicResourcesManager_SearchResult>();
			// Skips index 0 only when it is the generated application manager; otherwise index 0
			// is an added assembly and is still searched.
			int startIndex = ignoreApplicationAssembly && localeManagerForApplicationAssemblyWasGenerated ? 1 : 0;
		
			for (int i = startIndex; i < localeManagersCollection.Count; i++)
			{
				MITEBEX_ILocaleManager localeMan = localeManagersCollection[i];			
				object resObject = localeMan.GetLocalizedObject(id);
			
				// A null from a locale manager means the id is not there; the search moves on to
				// the next assembly.
				if (resObject == null)
					continue;

				tempResults.Add(new MITEBEX_DynamicResourcesManager_SearchResult(resObject, null));
				
				if (stopAtFirstOccurrency)
				{
					if (UsesResourcesCache && !ignoreApplicationAssembly)
					{
						try
						{
							// Add throws if the key is already present; that is only logged, and
							// the found object is still returned.
							objectsCache.Add(GetFullLocalizedIdForCachedItems(id, CurrentCultureName), resObject);
							_log.Info("Cached resource '" + id);
						}
						catch (Exception ex)
						{
							_log.Error("GetLocalizedObject", ex);
						}
					}

					// Stopping here leaves later assemblies unsearched; without
					// stopAtFirstOccurrency every manager's match is collected in list order.
					break;
				}
			}
			
			_log.Info("Found " + tempResults.Count + " resources in " + localeManagersCollection.Count + " locale managers with id='" + id + "'");
			MITEBEX_IDynamicResourcesManager_SearchResult[] resultsArray = new MITEBEX_DynamicResourcesManager_SearchResult[tempResults.Count];
			
			for (int i = 0; i < resultsArray.Length; i++)
				resultsArray[i] = tempResults[i];
			
			return resultsArray;
		}

		/// <summary>
		/// Assemblies match when their full names are equal; a null argument counts as not cached.
		/// </summary>
		public bool IsAssemblyCached(Assembly a)
		{
			if (a == null) 
				return false;

			return IsAssemblyCached(a.GetName());
		}

		public bool IsAssemblyCached(AssemblyName an)
		{
			if (an == null)
				return false;

			string asmFullName = an.FullName;
			
			// Any exception while reading a manager's source assembly is logged and reported as
			// not cached.
			try
			{
				for (int i = 0; i < localeManagersCollection.Count; i++)
				{
					MITEBEX_ILocaleManager localeMgr = localeManagersCollection[i];
					if (localeMgr.SourceAssembly.FullName == asmFullName) 
						return true;
				}
			}
			catch (Exception ex)
			{
				_log.Error("IsAssemblyCached(AssemblyName an) executed on " + an.FullName, ex);
				return false;
			}
			return false;
		}

		/// <summary>
		/// Checks against the culture named by the index-0 manager, or the current UI culture when
		/// the list is empty.
		/// </summary>
		public bool CanUseAssembly(Assembly asm)
		{
			CultureInfo ci = new CultureInfo(CurrentCultureName);
			return MITEBEX_LocaleManager.CanUseAssembly(asm, ci);
		}

		/// <summary>
		/// A known full name returns AssemblyAlreadyExists with no change; otherwise a new manager
		/// is appended, so it is searched last.
		/// </summary>
		public AddResourcesAssemblyResult AddResourcesAssembly(Assembly a)
		{
			if (a == null)
				throw new MITEBEX_ArgumentNullException(811L, "a", "Cant' process a null assembly reference !");
			
			try
			{
				if (IsAssemblyCached(a))
				{
					_log.Info("Assembly " + a.FullName + " already cached. Procedure will exit successfully");
					return AddResourcesAssemblyResult.AssemblyAlreadyExists;
				}

				_log.Info("Analyzing candidate assembly " + a.FullName + " for suitable resources");
				if (CanUseAssembly(a) == false)
				{
					string err = "Unable to use the given assembly " + a.FullName + ", cause it doesn't contain suitable resources";
					_log.Info(err);
					throw new MITEBEX_DynamicResourcesManagerException(err);
				}

				_log.Info("Candidate assembly " + a.FullName + " has been accepted for suitable resources");
				_log.Info("Allocating locale manager for assembly " + a.FullName + "...");
				MITEBEX_LocaleManager localeMan = new MITEBEX_LocaleManager(a);
				
				_log.Info("Caching locale manager for assembly " + a.FullName + "...");
				localeManagersCollection.Add(localeMan);
				// Raised after the add, so handlers already find the new manager in the search
				// list.
				OnLocaleManagerCached(new MITEBEX_DynamicResourcesManagerEventArgs(localeMan));
				
				_log.Info("The assembly " + a.FullName + " has been cached");
				return AddResourcesAssemblyResult.Ok;
			}
			catch (Exception ex)
			{
				throw new MITEBEX_DynamicResourcesManagerException("Unexpected error while trying to cache the assembly " + a, ex);
			}
		}

		public string CurrentCultureNativeName
		{
			get
			{
				return GetApplicationLocaleManager().CurrentCultureNativeName;
			}
		}

		public Assembly SourceAssembly
		{
			get
			{
				return GetApplicationLocaleManager().SourceAssembly;
			}
		}

		public string CurrentCultureName
		{
			get
			{
				// without locale managers, the culture a new locale manager starts with
				MITEBEX_LocaleManager localeMan = GetApplicationLocaleManager();
				return localeMan != null ? localeMan.CurrentCultureName : CultureInfo.CurrentUICulture.Name;
			}
		}
		
		/// <summary>
		/// A found object of another type makes the cast fail; that is logged and null is returned
		/// rather than def.
		/// </summary>
		public Icon GetLocalizedIcon(string id, Icon def)
		{
			try
			{
				return (Icon)GetLocalizedObject(id, def);
			}
			catch (Exception ex)
			{
				_log.Error("GetLocalizedIcon, error processing the search result collection", ex);
				return null;
			}
		}

		public Icon GetLocalizedIcon(string id)
		{
			return GetLocalizedIcon(id, null);
		}

		/// <summary>
		/// As with icons, a found object that is not an Image yields null, not def.
		/// </summary>
		public Image GetLocalizedImage(string id, Image def)
		{
			try
			{
				return (Image)GetLocalizedObject(id, def);
			}
			catch (Exception ex)
			{
				_log.Error("GetLocalizedImage, error processing the search result collection", ex);
				return null;
			}
		}

		public Image GetLocalizedImage(string id)
		{
			return GetLocalizedImage(id, null);
		}

		/// <summary>
		/// Runs a first-occurrence search that includes the application assembly, so it can use and
		/// fill the cache; def comes back only when no manager finds the id.
		/// </summary>
		public object GetLocalizedObject(string id, object def)
		{
			MITEBEX_IDynamicResourcesManager_SearchResult[] results = GetLocalizedObject(id, false, true);
			
			try
			{
				if (results.Length > 0)
					return results[0].ResourceObject;
				else
					return def;
			}
			catch (Exception ex)
			{
				_log.Error("GetLocalizedObject, error processing the search result collection", ex);
				return null;
			}
		}

		public object GetLocalizedObject(string id)
		{
			return GetLocalizedObject(id, null);
		}

		/// <summary>
		/// A found non-string object fails the cast and yields null, not def.
		/// </summary>
		public string GetLocalizedString(string id, string def)
		{
			try
			{
				return (string)GetLocalizedObject(id, def);
			}
			catch (Exception ex)
			{
				_log.Error("GetLocalizedString, error processing the search result collection", ex);
				return null;
			}
		}

		public string GetLocalizedString(string id)
		{
			return GetLocalizedString(id, null);
		}

		/// <summary>
		/// Changes only the index-0 manager's culture; because cache keys and CanUseAssembly read
		/// that culture, later lookups follow it.
		/// </summary>
		public bool SetCurrentCulture(CultureInfo c)
		{
			return GetApplicationLocaleManager().SetCurrentCulture(c);
		}

		public bool SetCurrentCulture(string cultureName)
		{
			return GetApplicationLocaleManager().SetCurrentCulture(cultureName);
		}

		#endregion

		#region MITEBEX_Service

		public override string Name
		{ 
			get
			{ 
				return "Dynamic resources manager";
			}
		}
	
		#endregion

		#region FenreTix.Classes.Globalization.MITEBEX_IDynamicResourcesManager Members
		
		public event MITEBEX_DynamicResourcesManagerEventHandler LocaleManagerCached;

		/// <summary>
		/// Nothing happens when no handler is attached.
		/// </summary>
		public void OnLocaleManagerCached(MITEBEX_DynamicResourcesManagerEventArgs e)
		{
			if (LocaleManagerCached != null)
				LocaleManagerCached(this, e);
		}

		#endregion
	
	}

	/// <summary>
	/// Thrown by the manager's constructor for a null assembly and by AddResourcesAssembly to wrap
	/// any failure.
	/// </summary>
	[Serializable()]
	public class MITEBEX_DynamicResourcesManagerException : Exception
	{
		public MITEBEX_DynamicResourcesManagerException() : base() { }
		public MITEBEX_DynamicResourcesManagerException(string message) : base(message) { }
		public MITEBEX_DynamicResourcesManagerException(string message, Exception inner) : base(message, inner) { }
	}
}
