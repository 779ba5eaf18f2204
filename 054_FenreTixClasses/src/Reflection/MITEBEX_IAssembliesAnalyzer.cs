/*
 * Declares a service for finding types in an assembly. It can return one type by namespace and
 * name, or an array of types filtered by a namespace string. Each lookup has a variant that also
 * takes referenced assemblies into account.
 */
using System;
using System.Reflection;

using FenreTix.Classes.Xml;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Services;


namespace FenreTix.Classes.Reflection
{
    #region INTERFACE MITEBEX_IAssembliesAnalyzer

    /// <summary>
    /// Interface of the classes analyzing assemblies.
    /// </summary>
    public interface MITEBEX_IAssembliesAnalyzer:MITEBEX_IService  
    {

        Type GetTypeFromAssemblyAndItsReferenced(Assembly a, string ns, string nome);

        Type[] GetTypesFromAssembly(Assembly a, string nameSpaceIniziaPer);
        Type[] GetTypesFromAssemblyAndItsReferenced(Assembly a, string nameSpaceIniziaPer);
    }

    #endregion

}
