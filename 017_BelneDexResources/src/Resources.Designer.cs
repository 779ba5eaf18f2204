namespace BelneDexResources {
    using System;
    
    
    /// <summary>
    ///   Classe di risorse con ricerca delle stringhe localizzate e così via.
    /// </summary>
    // Questa classe è stata generata automaticamente dalla classe StronglyTypedResourceBuilder
    // tramite uno strumento quale ResGen o Visual Studio.
    // Per aggiungere o rimuovere un membro, modificare il file con estensione ResX ed eseguire nuovamente ResGen
    // con l'opzione /str oppure ricompilare il progetto VS.
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    internal class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Resources() {
        }
        
        /// <summary>
        ///   Restituisce la cache dell'istanza ResourceManager restituita da questa classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("BelneDexResources.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        ///   ricerche di risorse eseguite utilizzando questa classe User-Defined Type.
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
        
        internal static string AntennaMI_Header {
            get {
                return ResourceManager.GetString("AntennaMI_Header", resourceCulture);
            }
        }
        
        internal static string AntennaReset {
            get {
                return ResourceManager.GetString("AntennaReset", resourceCulture);
            }
        }
        
        internal static string AntennaWaitingReady {
            get {
                return ResourceManager.GetString("AntennaWaitingReady", resourceCulture);
            }
        }
        
        internal static string Application_Title {
            get {
                return ResourceManager.GetString("Application_Title", resourceCulture);
            }
        }
        
        internal static string ConnectedToAntenna {
            get {
                return ResourceManager.GetString("ConnectedToAntenna", resourceCulture);
            }
        }
        
        internal static string CulturesMI_Header {
            get {
                return ResourceManager.GetString("CulturesMI_Header", resourceCulture);
            }
        }
        
        internal static string DALManagerMI_Header {
            get {
                return ResourceManager.GetString("DALManagerMI_Header", resourceCulture);
            }
        }
        
        internal static string DatabaseStateMsg {
            get {
                return ResourceManager.GetString("DatabaseStateMsg", resourceCulture);
            }
        }
        
        internal static string DbConnectionIsInvalid {
            get {
                return ResourceManager.GetString("DbConnectionIsInvalid", resourceCulture);
            }
        }
        
        internal static string DeviceAdded {
            get {
                return ResourceManager.GetString("DeviceAdded", resourceCulture);
            }
        }
        
        internal static string DeviceRemoved {
            get {
                return ResourceManager.GetString("DeviceRemoved", resourceCulture);
            }
        }
        
        internal static string DevicesTI_Header {
            get {
                return ResourceManager.GetString("DevicesTI_Header", resourceCulture);
            }
        }
        
        internal static string DiagnoseMI_Header {
            get {
                return ResourceManager.GetString("DiagnoseMI_Header", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Max_Implementors_Rendering_CreazioneFidelityCodice_RalvaRioCreazioneFidelityCodiceKeyboardLoad_Load {
            get {
                return ResourceManager.GetString("Due_OrderMan_Max_Implementors_Rendering_CreazioneFidelityCodice_RalvaRioCreazioneFid" +
                        "elityCodiceKeyboardLoad_Load", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Max_Implementors_Rendering_CreazioneFidelityCodice_RalvaRioCreazioneFidelityCodiceKeyboardShow_Title {
            get {
                return ResourceManager.GetString("Due_OrderMan_Max_Implementors_Rendering_CreazioneFidelityCodice_RalvaRioCreazioneFid" +
                        "elityCodiceKeyboardShow_Title", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Max_Implementors_Rendering_CreazioneFidelityValore_RalvaRioCreazioneFidelityValoreKeyboardLoad_Load {
            get {
                return ResourceManager.GetString("Due_OrderMan_Max_Implementors_Rendering_CreazioneFidelityValore_RalvaRioCreazioneFid" +
                        "elityValoreKeyboardLoad_Load", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Max_Implementors_Rendering_CreazioneFidelityValore_RalvaRioCreazioneFidelityValoreKeyboardShow_Title {
            get {
                return ResourceManager.GetString("Due_OrderMan_Max_Implementors_Rendering_CreazioneFidelityValore_RalvaRioCreazioneFid" +
                        "elityValoreKeyboardShow_Title", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Max_Implementors_Rendering_StampaDocumento_RalvaRioStampaDocumentoGUIShow_Cash {
            get {
                return ResourceManager.GetString("Due_OrderMan_Max_Implementors_Rendering_StampaDocumento_RalvaRioStampaDocumentoGUIS" +
                        "how_Cash", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Max_Implementors_Rendering_StampaDocumento_RalvaRioStampaDocumentoGUIShow_CreditCard {
            get {
                return ResourceManager.GetString("Due_OrderMan_Max_Implementors_Rendering_StampaDocumento_RalvaRioStampaDocumentoGUIS" +
                        "how_CreditCard", resourceCulture);
            }
        }
        
        internal static string Due_OrderMan_Max_Implementors_Rendering_StampaDocumento_RalvaRioStampaDocumentoGUIShow_Fidelity {
            get {
                return ResourceManager.GetString("Due_OrderMan_Max_Implementors_Rendering_StampaDocumento_RalvaRioStampaDocumentoGUIS" +
                        "how_Fidelity", resourceCulture);
            }
        }
        
        internal static string ErrorsGB_Header {
            get {
                return ResourceManager.GetString("ErrorsGB_Header", resourceCulture);
            }
        }
        
        internal static string ErrorsReportsWebServiceStateMsg {
            get {
                return ResourceManager.GetString("ErrorsReportsWebServiceStateMsg", resourceCulture);
            }
        }
        
        internal static string EventsGB_Header {
            get {
                return ResourceManager.GetString("EventsGB_Header", resourceCulture);
            }
        }
        
        internal static string ExitConfirmation {
            get {
                return ResourceManager.GetString("ExitConfirmation", resourceCulture);
            }
        }
        
        internal static string ExitMI_Header {
            get {
                return ResourceManager.GetString("ExitMI_Header", resourceCulture);
            }
        }
        
        internal static string ForceDbUpdateMI_Header {
            get {
                return ResourceManager.GetString("ForceDbUpdateMI_Header", resourceCulture);
            }
        }
        
        internal static string GetAllDiagnosticsMI_Header {
            get {
                return ResourceManager.GetString("GetAllDiagnosticsMI_Header", resourceCulture);
            }
        }
        
        internal static string GetAndSendAllDiagnosticsMI_Header {
            get {
                return ResourceManager.GetString("GetAndSendAllDiagnosticsMI_Header", resourceCulture);
            }
        }
        
        internal static string GetApplicationInfoMI_Header {
            get {
                return ResourceManager.GetString("GetApplicationInfoMI_Header", resourceCulture);
            }
        }
        
        internal static string GetDevicesStatesMI_Header {
            get {
                return ResourceManager.GetString("GetDevicesStatesMI_Header", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSBackendVersionMI_ConfirmBody {
            get {
                return ResourceManager.GetString("ImportEasyPOSBackendVersionMI_ConfirmBody", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSBackendVersionMI_ConfirmTitle {
            get {
                return ResourceManager.GetString("ImportEasyPOSBackendVersionMI_ConfirmTitle", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSBackendVersionMI_ExecutedBody {
            get {
                return ResourceManager.GetString("ImportEasyPOSBackendVersionMI_ExecutedBody", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSBackendVersionMI_Header {
            get {
                return ResourceManager.GetString("ImportEasyPOSBackendVersionMI_Header", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSFrontendVersionMI_ConfirmBody {
            get {
                return ResourceManager.GetString("ImportEasyPOSFrontendVersionMI_ConfirmBody", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSFrontendVersionMI_ConfirmTitle {
            get {
                return ResourceManager.GetString("ImportEasyPOSFrontendVersionMI_ConfirmTitle", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSFrontendVersionMI_ExecutedBody {
            get {
                return ResourceManager.GetString("ImportEasyPOSFrontendVersionMI_ExecutedBody", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSFrontendVersionMI_Header {
            get {
                return ResourceManager.GetString("ImportEasyPOSFrontendVersionMI_Header", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSReferenceMI_ConfirmMsgBody {
            get {
                return ResourceManager.GetString("ImportEasyPOSReferenceMI_ConfirmMsgBody", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSReferenceMI_ConfirmMsgTitle {
            get {
                return ResourceManager.GetString("ImportEasyPOSReferenceMI_ConfirmMsgTitle", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSReferenceMI_CopiedMsgBody {
            get {
                return ResourceManager.GetString("ImportEasyPOSReferenceMI_CopiedMsgBody", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSReferenceMI_CopiedMsgTitle {
            get {
                return ResourceManager.GetString("ImportEasyPOSReferenceMI_CopiedMsgTitle", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSReferenceMI_FoundMsgBody {
            get {
                return ResourceManager.GetString("ImportEasyPOSReferenceMI_FoundMsgBody", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSReferenceMI_FoundMsgTitle {
            get {
                return ResourceManager.GetString("ImportEasyPOSReferenceMI_FoundMsgTitle", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSReferenceMI_Header {
            get {
                return ResourceManager.GetString("ImportEasyPOSReferenceMI_Header", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSReferenceMI_NotFoundDllsMsgBody {
            get {
                return ResourceManager.GetString("ImportEasyPOSReferenceMI_NotFoundDllsMsgBody", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSReferenceMI_NotFoundDllsMsgBody1 {
            get {
                return ResourceManager.GetString("ImportEasyPOSReferenceMI_NotFoundDllsMsgBody1", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSReferenceMI_NotFoundMainFolderMsgBody {
            get {
                return ResourceManager.GetString("ImportEasyPOSReferenceMI_NotFoundMainFolderMsgBody", resourceCulture);
            }
        }
        
        internal static string ImportEasyPOSReferenceMI_NotFoundMainFolderMsgTitle {
            get {
                return ResourceManager.GetString("ImportEasyPOSReferenceMI_NotFoundMainFolderMsgTitle", resourceCulture);
            }
        }
        
        internal static string InitializationFailed {
            get {
                return ResourceManager.GetString("InitializationFailed", resourceCulture);
            }
        }
        
        internal static string InitializeMI_Header {
            get {
                return ResourceManager.GetString("InitializeMI_Header", resourceCulture);
            }
        }
        
        internal static string IsNeededSettingsImportBody {
            get {
                return ResourceManager.GetString("IsNeededSettingsImportBody", resourceCulture);
            }
        }
        
        internal static string LoadSettingsFromFileMI_Header {
            get {
                return ResourceManager.GetString("LoadSettingsFromFileMI_Header", resourceCulture);
            }
        }
        
        internal static string LogTI_Header {
            get {
                return ResourceManager.GetString("LogTI_Header", resourceCulture);
            }
        }
        
        internal static string MessageBox_Content_Done {
            get {
                return ResourceManager.GetString("MessageBox_Content_Done", resourceCulture);
            }
        }
        
        internal static string MessageBox_Content_LoadedXSettings {
            get {
                return ResourceManager.GetString("MessageBox_Content_LoadedXSettings", resourceCulture);
            }
        }
        
        internal static string MessageBox_WrongPassword {
            get {
                return ResourceManager.GetString("MessageBox_WrongPassword", resourceCulture);
            }
        }
        
        internal static string NetworkInterfaceStateMsg {
            get {
                return ResourceManager.GetString("NetworkInterfaceStateMsg", resourceCulture);
            }
        }
        
        internal static string NoDiagnosysExecutedBy {
            get {
                return ResourceManager.GetString("NoDiagnosysExecutedBy", resourceCulture);
            }
        }
        
        internal static string OpenSystemDevicesManagementMI_Header {
            get {
                return ResourceManager.GetString("OpenSystemDevicesManagementMI_Header", resourceCulture);
            }
        }
        
        internal static string OptionsMI_Header {
            get {
                return ResourceManager.GetString("OptionsMI_Header", resourceCulture);
            }
        }
        
        internal static string ReadyForDevices {
            get {
                return ResourceManager.GetString("ReadyForDevices", resourceCulture);
            }
        }
        
        internal static string ResetMI_Header {
            get {
                return ResourceManager.GetString("ResetMI_Header", resourceCulture);
            }
        }
        
        internal static string ServerError {
            get {
                return ResourceManager.GetString("ServerError", resourceCulture);
            }
        }
        
        internal static string ServerInitialized {
            get {
                return ResourceManager.GetString("ServerInitialized", resourceCulture);
            }
        }
        
        internal static string SettingsTI_Header {
            get {
                return ResourceManager.GetString("SettingsTI_Header", resourceCulture);
            }
        }
        
        internal static string ShowErrorsOnGUICB_Content {
            get {
                return ResourceManager.GetString("ShowErrorsOnGUICB_Content", resourceCulture);
            }
        }
        
        internal static string ShowEventsOnGUICB_Content {
            get {
                return ResourceManager.GetString("ShowEventsOnGUICB_Content", resourceCulture);
            }
        }
        
        internal static string ShowUdpMessagesOnGUICB_Content {
            get {
                return ResourceManager.GetString("ShowUdpMessagesOnGUICB_Content", resourceCulture);
            }
        }
        
        internal static string StatusSemaphorTB_Content_FailedAntennaInitialization {
            get {
                return ResourceManager.GetString("StatusSemaphorTB_Content_FailedAntennaInitialization", resourceCulture);
            }
        }
        
        internal static string StatusSemaphorTB_Content_InitializingAntenna {
            get {
                return ResourceManager.GetString("StatusSemaphorTB_Content_InitializingAntenna", resourceCulture);
            }
        }
        
        internal static string StatusSemaphorTB_Content_SuccessAntennaInitialization {
            get {
                return ResourceManager.GetString("StatusSemaphorTB_Content_SuccessAntennaInitialization", resourceCulture);
            }
        }
        
        internal static string StatusSemaphorTB_Content_WaitingCommandsFromUser {
            get {
                return ResourceManager.GetString("StatusSemaphorTB_Content_WaitingCommandsFromUser", resourceCulture);
            }
        }
        
        internal static string StatusSemaphorTB_Text {
            get {
                return ResourceManager.GetString("StatusSemaphorTB_Text", resourceCulture);
            }
        }
        
        internal static string StopWpfFontCacheServiceMI_Header {
            get {
                return ResourceManager.GetString("StopWpfFontCacheServiceMI_Header", resourceCulture);
            }
        }
        
        internal static string ThemesMI_Header {
            get {
                return ResourceManager.GetString("ThemesMI_Header", resourceCulture);
            }
        }
        
        internal static string UnlockSettingsBTN_Content {
            get {
                return ResourceManager.GetString("UnlockSettingsBTN_Content", resourceCulture);
            }
        }
        
        internal static string UnlockSettingsBTN_Content_HideConfiguration {
            get {
                return ResourceManager.GetString("UnlockSettingsBTN_Content_HideConfiguration", resourceCulture);
            }
        }
        
        internal static string UnlockSettingsBTN_Content_ShowConfiguration {
            get {
                return ResourceManager.GetString("UnlockSettingsBTN_Content_ShowConfiguration", resourceCulture);
            }
        }
        
        internal static string UpgradeSettingsMI_Header {
            get {
                return ResourceManager.GetString("UpgradeSettingsMI_Header", resourceCulture);
            }
        }
        
        internal static string UpgradesWebServiceStateMsg {
            get {
                return ResourceManager.GetString("UpgradesWebServiceStateMsg", resourceCulture);
            }
        }
    }
}
