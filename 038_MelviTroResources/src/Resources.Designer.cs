namespace MelviTroResources {
    /// <summary>
    ///   Classe di risorse fortemente tipizzata, destinata alla ricerca di stringhe localizzate e così via.
    /// </summary>
    // Questa classe è stata generata automaticamente dalla classe StronglyTypedResourceBuilder.
    // tramite uno strumento quale ResGen o Visual Studio.
    // Per aggiungere o rimuovere un membro, modificare il file con estensione ResX ed eseguire nuovamente ResGen
    // con l'opzione /str oppure ricompilare il progetto VS.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("MelviTroResources.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        ///   ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static string Due_OrderMan_Core_Due_OrderManDocumentsManager_DocumentShortName_0 {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Due_OrderManDocumentsManager_DocumentShortName_0", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Due_OrderManDocumentsManager_DocumentShortName_1 {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Due_OrderManDocumentsManager_DocumentShortName_1", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Due_OrderManDocumentsManager_DocumentShortName_2 {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Due_OrderManDocumentsManager_DocumentShortName_2", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Due_OrderManDocumentsManager_DocumentShortName_3 {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Due_OrderManDocumentsManager_DocumentShortName_3", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Due_OrderManDocumentsManager_DocumentShortName_4 {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Due_OrderManDocumentsManager_DocumentShortName_4", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Due_OrderManDocumentsManager_DocumentShortName_5 {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Due_OrderManDocumentsManager_DocumentShortName_5", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_AddVariazionePermissionDeniedMessage {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_AddVariazionePermissionDeniedMessage" +
                        "", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_AddVariazionePermissionDeniedTitle {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_AddVariazionePermissionDeniedTitle" +
                        "", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_CannotAddVariazioneMessage {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_CannotAddVariazioneMessage", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_CannotAddVariazioneTitle {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_CannotAddVariazioneTitle", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_CannotOpenCategoriaVariazioniPietanzaCorrenteMessage {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_CannotOpenCategoriaVariazioniPiet" +
                        "anzaCorrenteMessage", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_CannotOpenCategoriaVariazioniPietanzaCorrenteTitle {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_CannotOpenCategoriaVariazioniPiet" +
                        "anzaCorrenteTitle", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_CannotOpenListaCategorieVariazioniPietanzaCorrenteMessage {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_CannotOpenListaCategorieVariazioni" +
                        "PietanzaCorrenteMessage", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_CannotOpenListaCategorieVariazioniPietanzaCorrenteTitle {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_CannotOpenListaCategorieVariazioni" +
                        "PietanzaCorrenteTitle", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_CustomPortionPrefix {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_CustomPortionPrefix", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_DecreasedItem {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_DecreasedItem", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_EditDescription {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_EditDescription", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_EditPrice {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_EditPrice", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_HalfPortionPrefix {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_HalfPortionPrefix", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_PermissionDeniedOpenCategoriaVariazioniPietanzaCorrenteMessage {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_PermissionDeniedOpenCategoriaVaria" +
                        "zioniPietanzaCorrenteMessage", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_PermissionDeniedOpenCategoriaVariazioniPietanzaCorrenteTitle {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_PermissionDeniedOpenCategoriaVaria" +
                        "zioniPietanzaCorrenteTitle", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_QuarterPortionPrefix {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_QuarterPortionPrefix", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_RemovedItem {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManComandaManager_RemovedItem", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManStatoAggiuntaPietanza_Error {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManStatoAggiuntaPietanza_Error", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManStatoAggiuntaPietanza_Ok {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManStatoAggiuntaPietanza_Ok", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Core_Entities_Due_OrderManStatoAggiuntaPietanza_Warning {
            get {
                return ResourceManager.GetString("Due_OrderMan_Core_Entities_Due_OrderManStatoAggiuntaPietanza_Warning", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_DAL_Due_OrderManDAL_BackOfficeDbVersion {
            get {
                return ResourceManager.GetString("Due_OrderMan_DAL_Due_OrderManDAL_BackOfficeDbVersion", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_DAL_Due_OrderManDAL_EasyPOSVersion {
            get {
                return ResourceManager.GetString("Due_OrderMan_DAL_Due_OrderManDAL_EasyPOSVersion", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_DAL_Due_OrderManDAL_ErrorBackOfficeDbVersion {
            get {
                return ResourceManager.GetString("Due_OrderMan_DAL_Due_OrderManDAL_ErrorBackOfficeDbVersion", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_DAL_Due_OrderManDAL_ErrorEasyPOSVersion {
            get {
                return ResourceManager.GetString("Due_OrderMan_DAL_Due_OrderManDAL_ErrorEasyPOSVersion", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_DAL_Due_OrderManDAL_ErrorFrontOfficeDbVersion {
            get {
                return ResourceManager.GetString("Due_OrderMan_DAL_Due_OrderManDAL_ErrorFrontOfficeDbVersion", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_DAL_Due_OrderManDAL_FrontOfficeDbVersion {
            get {
                return ResourceManager.GetString("Due_OrderMan_DAL_Due_OrderManDAL_FrontOfficeDbVersion", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_DAL_Due_OrderManDAL_NoBackOfficeDbVersionFound {
            get {
                return ResourceManager.GetString("Due_OrderMan_DAL_Due_OrderManDAL_NoBackOfficeDbVersionFound", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_DAL_Due_OrderManDAL_NoEasyPOSVersionFound {
            get {
                return ResourceManager.GetString("Due_OrderMan_DAL_Due_OrderManDAL_NoEasyPOSVersionFound", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_DAL_Due_OrderManDAL_NoFrontOfficeDbVersionFound {
            get {
                return ResourceManager.GetString("Due_OrderMan_DAL_Due_OrderManDAL_NoFrontOfficeDbVersionFound", resourceCulture);
            }
        }
    }
}
