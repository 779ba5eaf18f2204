/*
 * Extends the assemblies analyzer with a runtime cache. Assemblies are added by name or by
 * instance, cached assemblies are searched for a type by its full name, and the AssemblyCached
 * event signals each addition.
 */
using System;
using System.Reflection;

using FenreTix.Classes.Xml;
using FenreTix.Classes.Services;
using FenreTix.Classes.DataSource;


namespace FenreTix.Classes.Reflection
{
    #region INTERFACE MITEBEX_IDynamicAssembliesCache

    /// <summary>
    /// Interfaccia di classi che gestiscono la cache di assembly a runtime
    /// </summary>
    public interface MITEBEX_IDynamicAssembliesCache: MITEBEX_IAssembliesAnalyzer
    {
        Assembly CacheAssembly(string nome);
        Assembly CacheAssembly(Assembly appoAss);
        Type GetTypeFromCachedAssemblies(string fullName, bool propagaACorrelati);
        
        event MITEBEX_DynamicAssembliesCacheEventHandler AssemblyCached;
        /// <summary>
        /// Public on the interface, so code other than the implementation can raise AssemblyCached.
        /// </summary>
        void OnAssemblyCached(MITEBEX_DynamicAssembliesCacheEventArgs e);
	}

    #endregion
}
