/*
 * Keeps, for each instance, a cache of dynamically loaded assemblies and a memo of types already
 * resolved, and resolves type names against both. Assemblies enter through CacheAssembly, either
 * loaded from a path or passed in directly, and each caching that gets through raises
 * AssemblyCached. GetType first asks the runtime through Type.GetType and only then searches the
 * cached assemblies namespace by namespace. Every type found either way, or added through
 * SafeAddType, is remembered under its name, so later lookups for that name are answered from the
 * memo.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Forms;
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Events;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Scripting;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System.Collections;

namespace FenreTix.Classes.Reflection
{
    public class MITEBEX_DynamicAssembliesCache : MITEBEX_AssembliesAnalyzer, MITEBEX_IDynamicAssembliesCache
    {

        #region Accessory variables

        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_DynamicAssembliesCache));

        /// <summary>
        /// List containing assemblies
        /// </summary>
        protected SortedList<string, Assembly> _assembliesCacheList;

        /// <summary>
        /// List of already searched types
        /// </summary>
        protected SortedList<string, Type> _alreadySearchedTypesList;

        #endregion

        #region Construction

        /// <summary>
        /// Base ctor
        /// </summary>
        public MITEBEX_DynamicAssembliesCache(MITEBEX_IService o)
            : base(o)
        {
            // Keyed by assembly full name, which includes version, culture and public key token.
            // Two versions of one assembly are therefore cached side by side, and a second copy
            // with the same identity is ignored.
            _assembliesCacheList = new SortedList<string, Assembly>();
            // Keyed by type full name. An entry is never replaced once added, so the first type
            // recorded under a name wins.
            _alreadySearchedTypesList = new SortedList<string, Type>();
        }
        #endregion

        #region Methods

        /// <summary>
        /// Carica l'assembly dal percorso indicato e lo mette in cache
        /// </summary>  
        public Assembly CacheAssembly(string nome)
        {
            if (string.IsNullOrEmpty(nome) == true)
            {
                _log.Error("Error, the assembly name is empty or null !");
                return null;
            }

            _log.Info("Caching " + nome + "...");

            Assembly szResult;

            try
            {
                // LoadFrom takes a file path. Missing files, bad images and similar failures throw
                // and end in the catch below, so the caller only ever sees null.
                szResult = Assembly.LoadFrom(nome);

                if (szResult == null)
                {
                    _log.Error("Error, unable to load " + nome);
                    return null;
                }
                else
                {
                    _log.Info(nome + " loaded succesfully !");
                }

                // Delegates to the Assembly overload, which also raises AssemblyCached; a null
                // result from it means the add to the list failed.
                Assembly szCached = CacheAssembly(szResult);
                if (szCached != null)
                {
                    _log.Info(nome + " cached succesfully !");
                }
                else
                {
                    _log.Error("Error, unabled to cache " + nome);
                    return null;
                }


            }
            catch (Exception ex)
            {
                _log.Error("Error, unabled to cache " + nome, ex);
                return null;
            }

            return szResult;
        }

        /// <summary>
        /// Mette in cache l'assembly indicato
        /// </summary>
        /// <param name="appoAss">The assembly reference to cache</param>
        /// <returns>L'assembly appena messo in cache, null in caso di errore</returns>
        public Assembly CacheAssembly(Assembly appoAss)
        {
            if (appoAss == null)
            {
                _log.Warn("Cannot cache a null assembly reference !");
                return null;
            }

            try
            {
                // An assembly already cached under the same full name is left as it is, but the
                // method still raises the event and returns the reference it was given.
                if (_assembliesCacheList.ContainsKey(appoAss.FullName) == false)
                {
                    _assembliesCacheList.Add(appoAss.FullName, appoAss);
                }


            }
            catch (Exception ex)
            {
                _log.Warn("Error, unabled to cache the given assembly", ex);

                return null;
            }

            // Raised after every non-null call that gets past the try, including repeat calls for
            // an assembly that is already cached.
            OnAssemblyCached(new MITEBEX_DynamicAssembliesCacheEventArgs(appoAss));

            return appoAss;
        }

        /// <summary>
        /// Search for a type firstly in the already loaded assemblies, secondly in assemblies cached by this object.
        /// </summary>
        public Type GetType(string fullName, bool propagaACorrelati)
        {
            // Without an assembly-qualified name, Type.GetType looks only in the calling assembly
            // and the core library, so types from dynamically loaded assemblies usually fail here
            // and go on to the cached search. A null name throws ArgumentNullException at this
            // call.
            Type t = Type.GetType(fullName);

            if (t != null)
            {
                // Records the type under the runtime's FullName, which for an assembly-qualified
                // input is shorter than the name passed in.
                if (_alreadySearchedTypesList.ContainsKey(t.FullName) == false)
                {
                    _alreadySearchedTypesList.Add(t.FullName, t);
                }

                return t;
            }
            else
            {
                return GetTypeFromCachedAssemblies(fullName, propagaACorrelati);
            }
        }

        /// <summary>
        /// Search for a type in cached assemblies ( cached by this object ) and return it;
        /// Function will perform a name matching, so the assemblies ARE matched by name, but NOT by version.
        /// </summary>
        /// <param name="fullName">The overall name of the type</param>
        /// <param name="propagaACorrelati">If true, the search extends to the referenced assemblies</param>
        /// <returns>Null if not found</returns>
        public Type GetTypeFromCachedAssemblies(string fullName, bool propagaACorrelati)
        {
            if (string.IsNullOrEmpty(fullName) == true)
            {
                return null;
            }

            // For example, "Acme.Tools.Parser" gives namespace "Acme.Tools" and class "Parser". A
            // name without a dot has an empty namespace and is rejected below, so a type outside
            // any namespace is never found here.
            string namespaceNome = MITEBEX_NameSpacesHelper.getNameSpaceDaFullName(fullName);
            string nomeClasse = MITEBEX_NameSpacesHelper.getNomeLocaleClasseDaFullName(fullName);

            if (string.IsNullOrEmpty(namespaceNome) == true)
            {
                return null;
            }


            if (string.IsNullOrEmpty(nomeClasse) == true)
            {
                return null;
            }

            Type tReturn = null;
            Type[] tList = null;

            // The memo is checked before any assembly is scanned. It also holds the types found by
            // GetType and those added through SafeAddType.
            tReturn = SearchTypeInAlreadySearchedList(fullName);
            if (tReturn != null)
            {
                return tReturn;
            }

            // SortedList.Values yields the assemblies in ascending full-name order. When two
            // cached assemblies define the same full type name, the one whose assembly name sorts
            // first is returned.
            foreach (Assembly ass in _assembliesCacheList.Values)
            {
                if (propagaACorrelati == true)
                {
                    // Both base-analyzer calls receive the namespace, and only the candidates they
                    // return are compared by full name below.
                    tList = GetTypesFromAssemblyAndItsReferenced(ass, namespaceNome);
                }
                else
                {
                    tList = GetTypesFromAssembly(ass, namespaceNome);
                }


                //per ciascun tipo trovato
                if (tList == null)
                {
                    // A null candidate list ends the whole search with null, without looking at
                    // the assemblies that come later in the list.
                    return null;
                }

                for (int sList = 0; sList < tList.Length; sList++)
                {
                    tReturn = tList[sList];

                    // This is an exact, case-sensitive comparison, so a nested type, whose
                    // FullName contains '+', matches only if the caller uses that same form.
                    if (tReturn.FullName == fullName)
                    {
                        if (_alreadySearchedTypesList.ContainsKey(tReturn.FullName) == false)
                        {
                            _alreadySearchedTypesList.Add(tReturn.FullName, tReturn);
                        }
                        return tReturn;
                    }
                }
            }

            return null;
        }

        private Type SearchTypeInAlreadySearchedList(string fullName)
        {
            if (string.IsNullOrEmpty(fullName) == true)
            {
                return null;
            }

            if (_alreadySearchedTypesList.ContainsKey(fullName) == true)
            {
                return _alreadySearchedTypesList[fullName];
            }
            else
            {
                return null;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Fixed display name for this analyzer.
        /// </summary>
        public override string Name
        {
            get
            {
                return "Dynamic assemblies analyzer and cacher";
            }
        }

        #endregion

        #region events

        /// <summary>
        /// Un assembly è stato messo in cache
        /// </summary>
        public event MITEBEX_DynamicAssembliesCacheEventHandler AssemblyCached;

        /// <summary>
        /// Handlers run synchronously on the thread that called CacheAssembly, before CacheAssembly
        /// returns.
        /// </summary>
        public virtual void OnAssemblyCached(MITEBEX_DynamicAssembliesCacheEventArgs e)
        {

            if (AssemblyCached != null)
            {
                AssemblyCached(this, e);
            }
        }
        #endregion

        /// <summary>
        /// Adds the given type inside the already searched list
        /// </summary>
        public bool SafeAddType(string typeFullName, Type type)
        {
            // The key comes from the caller and need not equal type.FullName. When the key already
            // exists, the old type is kept and the method still returns true, so true means the
            // name can be resolved from the memo, not that this type was stored.
            if (MITEBEX_Utils.HasReadableContent(typeFullName) == false)
            {
                return false;
            }

            if (type == null)
            {
                return false;
            }

            if (_alreadySearchedTypesList.ContainsKey(typeFullName) == false)
            {
                _alreadySearchedTypesList.Add(typeFullName, type);
            }
            return true;
        }
    }
}
