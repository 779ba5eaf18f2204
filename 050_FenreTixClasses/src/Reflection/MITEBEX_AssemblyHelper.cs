/*
 * Works out where the running program's entry assembly lives on disk and loads it. Each public
 * method takes a flag that chooses whether a failure throws a coded exception or returns an empty
 * string or null. GetEntryAssemblyLocation is the base step: GetEntryAssemblyFolderName and
 * GetEntryAssembly both call it, then derive a folder from the result or load the file. The two
 * GetAssemblyFolderName overloads turn the code base URI of a given assembly into a full folder
 * path. All members are static and the only constructor is private.
 */
using System;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization.Formatters.Binary;
using FenreTix.Classes.Utils;
using System.Runtime.InteropServices;

namespace FenreTix.Classes.Reflection
{
    public sealed class MITEBEX_AssemblyHelper
    {
        [DllImport("coredll.dll", SetLastError = true)]
        private static extern int GetModuleFileName(
            IntPtr hModule, Byte[] lpFilename, int nSize);

        /// <summary>
        /// Dummy private ctor to prevent construction
        /// </summary>
        private MITEBEX_AssemblyHelper()
        {

        }

        /// <summary>
        /// Restituisce il nome del folder in cui è contenuto l'assembly principale in esecuzione nel cui codice ci troviamo.
        /// </summary>
        /// <param name="assumesCommonBinLocation">se non è possibile determinare automaticamente la posizione dell'assembly, restituisce la posizione condivisa di bin usuale</param>
        public static string GetEntryAssemblyFolderName(bool raisesExceptions, bool assumesCommonBinLocation)
        {
            // Starts empty, so that when a failed lookup is caught with assumesCommonBinLocation
            // true, execution falls through to the fallback branch below.
            string loc = string.Empty;
            try
            {
                // Passing false makes the lookup report failure by returning an empty string, so a
                // failure normally reaches the emptiness check below rather than this catch.
                loc = GetEntryAssemblyLocation(false);

            }
            catch (Exception ex)
            {
                if (assumesCommonBinLocation == false)
                {
                    if (raisesExceptions == true)
                    {
                        throw new MITEBEX_Exception(736, "Unable to obtain the entry assembly folder name cause:\n1- The entry assembly location search failed\n2- assumesCommonBinLocation=false, so no recovery procedures can be adopted", ex);
                    }
                    else
                    {
                        return string.Empty;
                    }
                }
            }

            // An empty location, whether returned or left by the catch, is replaced only when the
            // fallback is allowed; otherwise the method returns an empty string without throwing,
            // whatever raisesExceptions says.
            if (string.IsNullOrEmpty(loc) == true)
            {
                if (assumesCommonBinLocation == true)
                {
                    Assembly asm = typeof(MITEBEX_AssemblyHelper).Assembly;

                    Module[] msList = asm.GetModules();

                    // FullyQualifiedName is the module's file path, so the folder computed below
                    // is the one that holds this helper's own library.
                    loc = msList[0].FullyQualifiedName;
                }
                else
                {
                    return string.Empty;
                }
            }

            FileInfo fi;

            try
            {
                fi = new FileInfo(loc);
                // DirectoryName drops the last path segment, so "C:\app\bin\App.exe" gives
                // "C:\app\bin". When loc is a folder from the working-directory fallback, such as
                // "C:\work", the result is its parent, "C:\".
                return fi.DirectoryName;
            }
            catch (Exception ex)
            {

                if (raisesExceptions == true)
                {
                    throw new MITEBEX_Exception(737, "Unexpected error while trying to obtain the entry assembly folder for the file " + loc, ex);
                }
                else
                {
                    return string.Empty;
                }
            }
        }

        /// <summary>
        /// Ottiene la posizione dell'assembly di entry, quello che inizia l'esecuzione del programma.
        /// </summary>
        public static string GetEntryAssemblyLocation(bool raisesExceptions)
        {
            try
            {
                // The helper is given the entry, calling and executing assemblies in that order.
                // GetEntryAssembly returns null when the process was started from unmanaged code,
                // which is why the other two are passed.
                Assembly aInCall = MITEBEX_Utils.GetFirstNotNullReference(Assembly.GetEntryAssembly(), Assembly.GetCallingAssembly(), Assembly.GetExecutingAssembly()) as Assembly;
                if (aInCall != null)
                {
                    string appCodeBase = aInCall.CodeBase;

                    Uri uriApp = new Uri(appCodeBase);

                    if (string.IsNullOrEmpty(uriApp.LocalPath) == false)
                    {
                        return uriApp.LocalPath;
                    }
                    else
                    {
                        // Falls back to the working directory, which is a folder path rather than
                        // an assembly file.
                        return Environment.CurrentDirectory;
                    }
                }
                else
                {
                    return Environment.CurrentDirectory;
                }
            }
            catch (Exception ex)
            {

                if (raisesExceptions == true)
                {
                    throw new MITEBEX_Exception(738, "Failed while trying to obtains the entry assembly location !", ex);
                }

                return string.Empty;
            }

        }

        /// <summary>
        /// Restituisce l'entry assembly (ovvero l'assembly che ha iniziato l'esecuzione del programma)
        /// </summary>
        public static Assembly GetEntryAssembly(bool raisesExceptions)
        {
            try
            {
                // raisesExceptions is passed on, so a location failure raised with code 738 is
                // caught below and rethrown wrapped in code 739.
                string loc = GetEntryAssemblyLocation(raisesExceptions);

                if (string.IsNullOrEmpty(loc) == true)
                {
                    return null;
                }

                // LoadFrom needs a file path. A folder path from the working-directory fallback
                // makes it throw, and the catch below handles that according to the flag.
                return Assembly.LoadFrom(loc);
            }
            catch (Exception ex)
            {
                if (raisesExceptions == true)
                {
                    throw new MITEBEX_Exception(739, "Failed while trying to obtains the entry assembly !", ex);
                }

                return null;
            }
        }

        /// <summary>
        /// Obtains the folder reference of the given assembly
        /// </summary>
        public static string GetAssemblyFolderName(Assembly a)
        {
            if (a == null)
            {
                return string.Empty;
            }

            // Takes the code base recorded in the assembly's name, converts the URI to a local
            // path, takes its directory and normalizes it with GetFullPath.
            return Path.GetFullPath(Path.GetDirectoryName(new Uri(a.GetName().CodeBase).LocalPath));
        }

        /// <summary>
        /// Obtains the folder reference of the given assembly
        /// </summary>
        public static string GetAssemblyFolderName(AssemblyName n)
        {
            if (n == null)
            {
                return string.Empty;
            }

            // Only a null name becomes an empty string. A name whose CodeBase is null, as with an
            // AssemblyName built from a plain string, makes the Uri constructor throw.
            return Path.GetFullPath(Path.GetDirectoryName(new Uri(n.CodeBase).LocalPath));
        }
    }
}
