#pragma warning disable 1591
namespace Due_Utils {
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    internal class Resources {
        private static global::System.Resources.ResourceManager resourceMan;
        private static global::System.Globalization.CultureInfo resourceCulture;
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Due_Utils.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        internal static string Due_MEF_Due_BasePlugin_ConfigGUIs {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_ConfigGUIs", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_Description {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_Description", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_DisplayName {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_DisplayName", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_FailedToResolveDescription {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_FailedToResolveDescription", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_FailedToResolveDisplayName {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_FailedToResolveDisplayName", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_FailedToResolveName {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_FailedToResolveName", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_FoundConfigGUIs {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_FoundConfigGUIs", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_FoundGUIs {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_FoundGUIs", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_FoundManagers {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_FoundManagers", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_GUIs {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_GUIs", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_LisIsNull {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_LisIsNull", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_Managers {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_Managers", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_Name {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_Name", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_NoConfigGUIsFound {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_NoConfigGUIsFound", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_NoGUIsFound {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_NoGUIsFound", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_NoManagersFound {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_NoManagersFound", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_ResolvedDescription {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_ResolvedDescription", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_ResolvedDisplayName {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_ResolvedDisplayName", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_ResolveDescription {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_ResolveDescription", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_ResolveDisplayName {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_ResolveDisplayName", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_ResolvedName {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_ResolvedName", resourceCulture);
            }
        }
        internal static string Due_MEF_Due_BasePlugin_ResolveName {
            get {
                return ResourceManager.GetString("Due_MEF_Due_BasePlugin_ResolveName", resourceCulture);
            }
        }
    }
}
#pragma warning restore 1591
