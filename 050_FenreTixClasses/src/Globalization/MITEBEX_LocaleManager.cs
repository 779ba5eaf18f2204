/*
 * Serves localized strings, icons, images and other objects from the embedded resources of one
 * assembly, looked up in a culture that starts as the calling thread's UI culture and can be
 * changed later. The constructor sets that culture first, then checks the assembly with
 * CanUseAssembly and builds a ResourceManager on the base name "<assembly name>.AppRes.local". The
 * culture must come first because both the check and the forced resource set load use it. Lookup
 * errors are logged and the getter returns an empty string, null or the caller's default instead
 * of throwing.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Resources;
using System.Text;
using System.Windows.Forms;
using log4net;

using FenreTix.Classes.Plugins;
using FenreTix.Classes.Services;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Globalization
{
    public class MITEBEX_LocaleManager : MITEBEX_ILocaleManager
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_LocaleManager));

        /// <summary>
        /// Culture passed to every lookup; set by SetDefaultCurrentUICulture or SetCurrentCulture,
        /// which refuses null.
        /// </summary>
        private CultureInfo currentCultureInfo;							// current culture info data
        private ResourceManager resManager;                      // resource manager object
        /// <summary>
        /// Assigned by GetNewResourceManagerForAssembly; until then the two resource-listing
        /// methods return null.
        /// </summary>
        private Assembly sourceAssembly;          // current assembly source

        /// <summary>
        /// Order matters: SetResourceManagerForAssembly validates the assembly against
        /// currentCultureInfo, so the culture is set first. A null or unusable assembly throws
        /// MITEBEX_LocaleManagerException, and every failure is logged and rethrown, so no
        /// half-initialized instance is returned.
        /// </summary>
        public MITEBEX_LocaleManager(Assembly asm)
        {
            try
            {
                SetDefaultCurrentUICulture();
                SetResourceManagerForAssembly(asm);
            }
            catch (Exception ex)
            {
                _log.Error("MITEBEX_LocaleManager", ex);
                throw ex;
            }

        }


        public string CurrentCultureNativeName { get { return currentCultureInfo.NativeName; } }
        public System.Reflection.Assembly SourceAssembly { get { return sourceAssembly; } }
        public string CurrentCultureName { get { return currentCultureInfo.Name; } }

        #region ILocaleManager Members

        /// <summary>
        /// A null culture leaves the current one unchanged and returns false. The resource manager
        /// is not rebuilt or revalidated, so a culture without its own satellite resources is
        /// accepted here and lookups fall back to parent cultures as ResourceManager does.
        /// </summary>
        public bool SetCurrentCulture(CultureInfo c)
        {
            if (c == null) return false;
            currentCultureInfo = c;
            return true;
        }

        /// <summary>
        /// new CultureInfo throws for a null or unknown name and that is not caught, so this
        /// overload throws rather than returning false.
        /// </summary>
        public bool SetCurrentCulture(string cultureName)
        {
            return SetCurrentCulture(new CultureInfo(cultureName));
        }

        /// <summary>
        /// Returns null when the id exists in neither this culture nor its fallbacks, as
        /// ResourceManager.GetString does, but string.Empty when the lookup throws, for example on
        /// a null id or a resource that is not a string.
        /// </summary>
        public string GetLocalizedString(string id)
        {
            try
            {
                return resManager.GetString(id, currentCultureInfo);
            }
            catch (Exception ex)
            {
                _log.Error("GetLocalizedString", ex);
                return string.Empty;
            } 
        }

        /// <summary>
        /// The default covers both a missing id, through ??, and any exception.
        /// </summary>
        public string GetLocalizedString(string id, string def)
        {
            try
            {
                return resManager.GetString(id, currentCultureInfo) ?? def;
            }
            catch (Exception ex )
            {
                _log.Error("GetLocalizedString", ex);
                return def;
            } 
        }

        /// <summary>
        /// The cast is inside the try, so a resource of another type is logged and yields null just
        /// like a missing one.
        /// </summary>
        public System.Drawing.Icon GetLocalizedIcon(string id)
        {
            try
            {
                return (System.Drawing.Icon)resManager.GetObject(id, currentCultureInfo);
            }
            catch (Exception ex)
            {
                _log.Error("GetLocalizedIcon", ex);
                return null;
            }
        }

        /// <summary>
        /// The cast applies before ??: a missing id casts to null and yields def, while a resource
        /// of another type throws in the cast and also yields def.
        /// </summary>
        public System.Drawing.Icon GetLocalizedIcon(string id, System.Drawing.Icon def)
        {
            try
            {
                return (System.Drawing.Icon)resManager.GetObject(id, currentCultureInfo) ?? def;
            }
            catch (Exception ex)
            {
                _log.Error("GetLocalizedIcon", ex);
                return def;
            }
        }

        /// <summary>
        /// Same pattern as GetLocalizedIcon: a wrong type is logged and gives null.
        /// </summary>
        public System.Drawing.Image GetLocalizedImage(string id)
        {
            try
            {
                return (System.Drawing.Image)resManager.GetObject(id, currentCultureInfo);
            }
            catch (Exception ex)
            {
                _log.Error("GetLocalizedImage", ex);
                return null;
            }
        }

        /// <summary>
        /// Missing id and wrong type both yield def.
        /// </summary>
        public System.Drawing.Image GetLocalizedImage(string id, System.Drawing.Image def)
        {
            try
            {
                return (System.Drawing.Image)resManager.GetObject(id, currentCultureInfo) ?? def;
            }
            catch (Exception ex)
            {
                _log.Error("GetLocalizedImage", ex);
                return def;
            }
        }

        /// <summary>
        /// No cast, so a resource of any type is returned as stored.
        /// </summary>
        public object GetLocalizedObject(string id)
        {
            try
            {
                return resManager.GetObject(id, currentCultureInfo);
            }
            catch (Exception ex)
            {
                _log.Error("GetLocalizedObject", ex);
                return null;
            }
        }

        public object GetLocalizedObject(string id, object def)
        {
            try
            {
                return resManager.GetObject(id, currentCultureInfo) ?? def;
            }
            catch (Exception ex)
            {
                _log.Error("GetLocalizedObject", ex);
                return def;
            }
        }

        /// <summary>
        /// CurrentUICulture belongs to the calling thread, so this captures that thread's culture
        /// at this moment; later changes to the thread culture are not followed. Calling it after
        /// construction resets any culture chosen with SetCurrentCulture.
        /// </summary>
        public void SetDefaultCurrentUICulture()
        {
            try
            {
                currentCultureInfo = System.Globalization.CultureInfo.CurrentUICulture;
                _log.Info("Resource manager is using the culture info " + currentCultureInfo);
            }
            catch (Exception ex)
            {
                _log.Error("SetDefaultCurrentUICulture", ex);
                throw ex;
            }
        }

        /// <summary>
        /// The null and CanUseAssembly checks sit outside the try, so their exceptions are not
        /// logged here. After the manager is built, GetResourceSet with createIfNotExists and
        /// tryParents both true forces the resources to load, so a missing resource file fails now
        /// rather than at the first lookup. resManager and sourceAssembly are assigned before that
        /// load, so a throw from it leaves them referring to the new assembly.
        /// </summary>
        public void SetResourceManagerForAssembly(System.Reflection.Assembly asm)
        {
            if (asm == null) throw new MITEBEX_LocaleManagerException("Cannot assign a null assembly to the resource manager !");
            if (!CanUseAssembly(asm,currentCultureInfo)) throw new MITEBEX_LocaleManagerException("The given assembly can't be used to set the resource manager: " + asm.FullName);
            try
            {
                resManager = GetNewResourceManagerForAssembly(asm);
                if (resManager == null) throw new MITEBEX_LocaleManagerException("Unable to get a new resource manager for the assembly " + asm.FullName);
                _log.Info("Resource manager initialized using the assembly " + asm.FullName);
                var set = resManager.GetResourceSet(currentCultureInfo, true, true);
                if (set == null) { throw new MITEBEX_LocaleManagerException("Unable to get the resource set from the resource manager of the assembly " + asm.FullName); }
            } catch(Exception ex)
            {
                _log.Error("Failed trying setting resource manager for assembly " + asm.FullName,ex);
                throw ex;
            }
            
        }

        /// <summary>
        /// Reads from the assembly recorded when the last resource manager was built.
        /// </summary>
        public string[] GetManifestResourceNames()
        {
            if (sourceAssembly == null) return null;
            return sourceAssembly.GetManifestResourceNames();
        }

        public System.Reflection.Module[] GetModules()
        {
            if (sourceAssembly == null) return null;
            return sourceAssembly.GetModules();
        }

        #endregion
      
        /// <summary>
        /// For an assembly named Sample.App the base name is Sample.App.AppRes.local, so
        /// ResourceManager looks for Sample.App.AppRes.local.resources and its culture-specific
        /// satellites.
        /// </summary>
        public static string GetAssemblyBaseName(Assembly asm)
        {

            if (asm == null) throw new MITEBEX_LocaleManagerException("Cannot generate a base name from a null assembly reference !");

            string asmn = asm.GetName().Name;
            return asmn + ".AppRes.local"; 

        }

        /// <summary>
        /// Probes by building a throwaway ResourceManager and loading the set for ci with parent
        /// fallback. Any exception, such as a missing manifest resource, is logged and becomes
        /// false; a null asm returns false without logging.
        /// </summary>
        public static bool CanUseAssembly(Assembly asm,CultureInfo ci)
        {
            if (asm == null) return false;
            try
            {
                var baseNameForAssembly = GetAssemblyBaseName(asm);
                var rn = new ResourceManager(baseNameForAssembly, asm);
                if (rn == null) { return false; }
                var set = rn.GetResourceSet(ci, true, true);
                if (set == null) { return false; }
            }
            catch(Exception ex)
            {
                _log.Error("Can't use the given assembly in the resource manager: " + asm.FullName,ex);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Each char is wrapped in a one-character string and compared under the invariant culture
        /// ignoring case and non-spacing marks, so 'a', 'A' and 'á' all compare equal, while 'a'
        /// and 'b' do not.
        /// </summary>
        public static bool IsEqual(char a, char b)
        {

            string correctString = StringInfo.GetNextTextElement(new string(a,1));
            string signString = StringInfo.GetNextTextElement(new string(b, 1));
            int result = CultureInfo.InvariantCulture.CompareInfo.Compare(correctString, signString,
                                                                          CompareOptions.IgnoreCase | CompareOptions.IgnoreNonSpace);
            return (result == 0);
        }

        /// <summary>
        /// sourceAssembly is set before the manager is constructed. A construction error is logged
        /// and returned as null, which SetResourceManagerForAssembly turns into an exception.
        /// </summary>
        private ResourceManager GetNewResourceManagerForAssembly(Assembly asm)
        {

            if (asm == null) throw new MITEBEX_LocaleManagerException("GetNewResourceManagerForAssembly: Cannot use a null assembly to generate a new resource manager !");
            if (!CanUseAssembly(asm, currentCultureInfo)) throw new MITEBEX_LocaleManagerException("GetNewResourceManagerForAssembly: Cannot use the given assembly [" + asm.FullName + "] to generate a new resource manager !");
            
            try
            {
                sourceAssembly = asm;
                string baseNameReference = GetAssemblyBaseName(asm);
                _log.Info("The new resource manager instance will use the BaseName '" + baseNameReference + "' for the given assembly '" + asm.FullName + "'");
                return  new ResourceManager(baseNameReference, asm);
            }
            catch (Exception ex)
            {
                _log.Error("Unexpected error while trying to get a new resource manager from the given assembly",ex);
                return null; 
            }
        }

        /// <summary>
        /// For example MITEBEX_LocaleManager(en-US,Sample.App.AppRes.local,Sample.App); each part
        /// that is not set prints NULL.
        /// </summary>
        public override string ToString()
        {
            string str = "{0}({1},{2},{3})";

            str = string.Format(str,
                                new object[] {GetType().Name,
                                              currentCultureInfo == null ? "NULL" :
                                              currentCultureInfo.Name,  
                                              resManager == null ? "NULL" : resManager.BaseName,
                                              sourceAssembly == null ? "NULL" : sourceAssembly.GetName().Name});
            return str;

        }

    }

   

    
}
