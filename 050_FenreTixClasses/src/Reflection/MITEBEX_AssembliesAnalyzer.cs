/*
 * Service that lists the types defined in an assembly, and optionally in its directly referenced
 * assemblies, keeping those whose namespace starts with a given prefix. It can also find a single
 * type by simple name among them. Failures are logged and turned into null results rather than
 * thrown, and a referenced assembly that cannot be loaded is skipped. The filtered arrays are
 * built in two passes, first counting the matches and then filling an array of exactly that size.
 */
using System;
using System.Reflection;
using log4net;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Services;

namespace FenreTix.Classes.Reflection
{
    public class MITEBEX_AssembliesAnalyzer : MITEBEX_Service, MITEBEX_IAssembliesAnalyzer
	{
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_AssembliesAnalyzer));

		public MITEBEX_AssembliesAnalyzer(MITEBEX_IService o)
			: base(o)
		{			
		}

        /// <summary>
        /// 
        /// </summary>
        /// <param name="a"></param>
        /// <param name="ns"></param>
        /// <param name="nome"></param>
        /// <returns></returns>
        public Type GetTypeFromAssemblyAndItsReferenced(Assembly a, string ns, string nome)
        {
            // Compares Type.Name, the name without its namespace, so the first match wins: the
            // given assembly's types come first, then the references in the order they are listed.
            // Two types called Foo under matching namespaces return whichever comes first.
            Type[] l = GetTypesFromAssemblyAndItsReferenced(a, ns);

            if (l == null)
                return null;

            for (int i = 0; i < l.Length; i++)
            {
                if (l[i] != null && l[i].Name == nome)
                    return l[i];
            }

            return null;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="a"></param>
        /// <param name="nameSpaceIniziaPer"></param>
        /// <returns></returns>
        public Type[] GetTypesFromAssembly( Assembly a, string nameSpaceIniziaPer )
        {
            try 
            {
                // GetTypes can throw, for example ReflectionTypeLoadException, and a null assembly
                // throws here too; either way the error is logged and null is returned.
                return FilterListByNamespace(a.GetTypes(), nameSpaceIniziaPer);
            }
            catch( Exception ex )
            {
                _log.Error("Error retrieving the types list of the given assembly", ex);
                
                return null;
            }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="a"></param>
        /// <param name="nameSpaceIniziaPer"></param>
        /// <returns></returns>
        public Type[] GetTypesFromAssemblyAndItsReferenced(Assembly a, string nameSpaceIniziaPer)
        {
            if (a == null)
                return null;

            try
            {
                // A null result from a failed listing counts as empty when the lists are joined.
                Type[] all = ConcatenateTypesLists(null, GetTypesFromAssembly(a, nameSpaceIniziaPer));
                // Only the direct references are visited; references of references are not.
                AssemblyName[] references = a.GetReferencedAssemblies();
                foreach (AssemblyName n in references)
                {
                    // Each reference has its own try, so one Assembly.Load failure is logged and
                    // the remaining references are still scanned.
                    try
                    {
                        all = ConcatenateTypesLists(all, GetTypesFromAssembly(Assembly.Load(n), nameSpaceIniziaPer));
                    }
                    catch (Exception ex)
                    {
                        _log.Error("Error loading a referenced assembly", ex);
                    }
                }

                return all;
            }
            catch( Exception ex )
            {
                _log.Error("Error retrieving the types list of the given assembly and its references", ex);

                return null;
            }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="prima"></param>
        /// <param name="seconda"></param>
        /// <returns></returns>
        protected Type[] ConcatenateTypesLists(Type[] prima, Type[] seconda)
        {
            // A null array is treated as empty and the order is kept, first array then second. For
            // example, [A,B] joined with null gives [A,B], and null joined with null gives an
            // empty array, never null.
            Type[] concatenato = new Type[0];

            int i = 0;
            int lunghezza = 0;

            if (prima != null)
                lunghezza += prima.Length;

            if (seconda != null)
                lunghezza += seconda.Length;

            concatenato = new Type[lunghezza];

            if (prima != null)
            {
                for (int j = 0; j < prima.Length; j++)
                {
                    concatenato[i] = prima[j];
                    i++;
                }
            }

            if (seconda != null)
            {
                for (int j = 0; j < seconda.Length; j++)
                {
                    concatenato[i] = seconda[j];
                    i++;
                }
            }

            return concatenato;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="lista"></param>
        /// <param name="nameSpaceIniziaPer"></param>
        /// <returns></returns>
        protected int GetNumberOfElementsWhichNamespaceStartsWith(Type[] lista, string nameSpaceIniziaPer)
        {
            int totale = 0;

            for (int i = 0; i < lista.Length; i++)
            {
                // This test must stay identical to the one in FilterListByNamespace, because the
                // count it returns sets the size of the array filled there. Types with no
                // namespace never match, and StartsWith(string) compares using the current
                // culture.
                if (lista[i] != null && !String.IsNullOrEmpty(lista[i].Namespace) && lista[i].Namespace.StartsWith(nameSpaceIniziaPer))
                    totale++;
            }

            return totale;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="lista"></param>
        /// <param name="nameSpaceIniziaPer"></param>
        /// <returns></returns>
        protected Type[] FilterListByNamespace(Type[] lista, string nameSpaceIniziaPer)
        {
            if (lista == null)
                return null;

            // A null or empty prefix returns the input array itself, unfiltered, including types
            // that have no namespace.
            if (String.IsNullOrEmpty(nameSpaceIniziaPer))
                return lista;

            // The prefix is plain text, not a namespace boundary: "A.B" matches both "A.B.C" and
            // "A.BX". A list of 5 types with 2 matches gives an array of length 2.
            int n = GetNumberOfElementsWhichNamespaceStartsWith(lista, nameSpaceIniziaPer);

            Type[] rltr = new Type[n];

            if (n == 0)
                return rltr;

            int j = 0;

            for (int i = 0; i < lista.Length; i++)
            {
                if (lista[i] != null && !String.IsNullOrEmpty(lista[i].Namespace) && lista[i].Namespace.StartsWith(nameSpaceIniziaPer))
                {
                    rltr[j] = lista[i];
                    j++;
                }
            }

            return rltr;
        }

        public override string Name
        {
            get
            {
                return "FenreTix' Assemblies analyzer sub-system";
            }
        }
	}
}
