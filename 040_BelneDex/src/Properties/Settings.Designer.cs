//------------------------------------------------------------------------------
// Settings of the table-service app (the names its managers read through Due_SettingsHandler).
// Default values: the table-service core's settings, 011_DueOrderMan/src/OrderMan.settings.xml.
//------------------------------------------------------------------------------

namespace BelneDex.Properties {

    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase {

        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));

        public static Settings Default {
            get {
                return defaultInstance;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("System.Data.SqlClient.SqlConnection, System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")]
        public string OrderManConnectionType {
            get {
                return ((string)(this["OrderManConnectionType"]));
            }
            set {
                this["OrderManConnectionType"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("127.0.0.1,14330")]
        public string OrderManConnectionDBServer {
            get {
                return ((string)(this["OrderManConnectionDBServer"]));
            }
            set {
                this["OrderManConnectionDBServer"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("EasyPOS")]
        public string OrderManConnectionDBName {
            get {
                return ((string)(this["OrderManConnectionDBName"]));
            }
            set {
                this["OrderManConnectionDBName"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("sa")]
        public string OrderManConnectionUsername {
            get {
                return ((string)(this["OrderManConnectionUsername"]));
            }
            set {
                this["OrderManConnectionUsername"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("sa")]
        public string OrderManConnectionPassword {
            get {
                return ((string)(this["OrderManConnectionPassword"]));
            }
            set {
                this["OrderManConnectionPassword"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string OrderManConnectionDBPath {
            get {
                return ((string)(this["OrderManConnectionDBPath"]));
            }
            set {
                this["OrderManConnectionDBPath"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User Id={1};Password={2}")]
        public string SqlSettingConnectionString {
            get {
                return ((string)(this["SqlSettingConnectionString"]));
            }
            set {
                this["SqlSettingConnectionString"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string OrderSettingsDBPath {
            get {
                return ((string)(this["OrderSettingsDBPath"]));
            }
            set {
                this["OrderSettingsDBPath"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string OrderPrintersDBPath {
            get {
                return ((string)(this["OrderPrintersDBPath"]));
            }
            set {
                this["OrderPrintersDBPath"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("250")]
        public string MaxStaticListLength {
            get {
                return ((string)(this["MaxStaticListLength"]));
            }
            set {
                this["MaxStaticListLength"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("SELECT idUtente, Nome FROM tabUtenti WHERE idUtente <> 0 ORDER BY Nome")]
        public string GetUsersCmd {
            get {
                return ((string)(this["GetUsersCmd"]));
            }
            set {
                this["GetUsersCmd"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("SELECT idUtente FROM tabUtenti WHERE Nome = '{0}' AND Pwd = '{1}'")]
        public string GetUsersPwdCmd {
            get {
                return ((string)(this["GetUsersPwdCmd"]));
            }
            set {
                this["GetUsersPwdCmd"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("ModificaRigaStampata=1;ModificaQtaRigaStampata=2;EliminazioneComanda=3;ModificaPrezzoRiga=4;ModificaDescrizioneRiga=5;SpostamentoComande=6;UnioneTavoli=7;SeparazioneTavoli=8;AttivazioneSottotavoli=9;PermessoPOS_RistampaMarcia=10;StampaDocumentoPreconto=20;StampaDocumentoPrecontoDefinitivo=21;StampaDocumentoRicevuta=22;StampaDocumentoFattura=23;StampaDocumentoScontrinoFiscale=24;StampaDocumentoSospeso=25")]
        public string SecurityMappings {
            get {
                return ((string)(this["SecurityMappings"]));
            }
            set {
                this["SecurityMappings"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string ResetLastAddedPietanzaAfterAddVariazione {
            get {
                return ((string)(this["ResetLastAddedPietanzaAfterAddVariazione"]));
            }
            set {
                this["ResetLastAddedPietanzaAfterAddVariazione"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string ForceMaxPriceForRowAfterAddVariazione {
            get {
                return ((string)(this["ForceMaxPriceForRowAfterAddVariazione"]));
            }
            set {
                this["ForceMaxPriceForRowAfterAddVariazione"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string CheckStorage {
            get {
                return ((string)(this["CheckStorage"]));
            }
            set {
                this["CheckStorage"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Core_Due_OrderManDevice_IsPricesVisible {
            get {
                return ((string)(this["Due_OrderMan_Core_Due_OrderManDevice_IsPricesVisible"]));
            }
            set {
                this["Due_OrderMan_Core_Due_OrderManDevice_IsPricesVisible"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("easyPOS - Gestione sale")]
        public string Due_OrderMan_DAL_Due_OrderManDAL_FrontOfficeWindowTitle {
            get {
                return ((string)(this["Due_OrderMan_DAL_Due_OrderManDAL_FrontOfficeWindowTitle"]));
            }
            set {
                this["Due_OrderMan_DAL_Due_OrderManDAL_FrontOfficeWindowTitle"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string Due_OrderMan_DAL_Due_OrderManDAL_UseNativeUdpSender {
            get {
                return ((string)(this["Due_OrderMan_DAL_Due_OrderManDAL_UseNativeUdpSender"]));
            }
            set {
                this["Due_OrderMan_DAL_Due_OrderManDAL_UseNativeUdpSender"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_DAL_Due_OrderManDAL_UseCustomUdpSender {
            get {
                return ((string)(this["Due_OrderMan_DAL_Due_OrderManDAL_UseCustomUdpSender"]));
            }
            set {
                this["Due_OrderMan_DAL_Due_OrderManDAL_UseCustomUdpSender"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("127.0.0.1")]
        public string Due_OrderMan_DAL_Due_OrderManDAL_UdpNotificationAddress {
            get {
                return ((string)(this["Due_OrderMan_DAL_Due_OrderManDAL_UdpNotificationAddress"]));
            }
            set {
                this["Due_OrderMan_DAL_Due_OrderManDAL_UdpNotificationAddress"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("2")]
        public string Due_OrderMan_DAL_Due_OrderManDAL_UdpMaxRetriesTimeSeconds {
            get {
                return ((string)(this["Due_OrderMan_DAL_Due_OrderManDAL_UdpMaxRetriesTimeSeconds"]));
            }
            set {
                this["Due_OrderMan_DAL_Due_OrderManDAL_UdpMaxRetriesTimeSeconds"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string Due_OrderMan_DAL_Due_OrderManDAL_UseWindowsMessagesQueue {
            get {
                return ((string)(this["Due_OrderMan_DAL_Due_OrderManDAL_UseWindowsMessagesQueue"]));
            }
            set {
                this["Due_OrderMan_DAL_Due_OrderManDAL_UseWindowsMessagesQueue"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0.0.0.0")]
        public string Due_OrderMan_DAL_Due_OrderManDAL_NeededDbBackOfficeVersion {
            get {
                return ((string)(this["Due_OrderMan_DAL_Due_OrderManDAL_NeededDbBackOfficeVersion"]));
            }
            set {
                this["Due_OrderMan_DAL_Due_OrderManDAL_NeededDbBackOfficeVersion"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0.0.0.0")]
        public string Due_OrderMan_DAL_Due_OrderManDAL_NeededDbFrontOfficeVersion {
            get {
                return ((string)(this["Due_OrderMan_DAL_Due_OrderManDAL_NeededDbFrontOfficeVersion"]));
            }
            set {
                this["Due_OrderMan_DAL_Due_OrderManDAL_NeededDbFrontOfficeVersion"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("1;2;3;4")]
        public string Due_OrderMan_Core_Due_OrderManDocumentsManager_TablesFreeingDocumentsTypes {
            get {
                return ((string)(this["Due_OrderMan_Core_Due_OrderManDocumentsManager_TablesFreeingDocumentsTypes"]));
            }
            set {
                this["Due_OrderMan_Core_Due_OrderManDocumentsManager_TablesFreeingDocumentsTypes"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Core_Due_OrderManDocumentsManager_EnableFastDocumentPrint {
            get {
                return ((string)(this["Due_OrderMan_Core_Due_OrderManDocumentsManager_EnableFastDocumentPrint"]));
            }
            set {
                this["Due_OrderMan_Core_Due_OrderManDocumentsManager_EnableFastDocumentPrint"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string Due_OrderMan_Core_Due_OrderManDocumentsManager_PrintOrderBeforePrintSplitDocument {
            get {
                return ((string)(this["Due_OrderMan_Core_Due_OrderManDocumentsManager_PrintOrderBeforePrintSplitDocument"]));
            }
            set {
                this["Due_OrderMan_Core_Due_OrderManDocumentsManager_PrintOrderBeforePrintSplitDocument"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Core_Due_OrderManDocumentsManager_PrintOrderBeforePrintFastDocument {
            get {
                return ((string)(this["Due_OrderMan_Core_Due_OrderManDocumentsManager_PrintOrderBeforePrintFastDocument"]));
            }
            set {
                this["Due_OrderMan_Core_Due_OrderManDocumentsManager_PrintOrderBeforePrintFastDocument"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public string Due_OrderMan_Core_Due_OrderManDocumentsManager_SynchMinWait {
            get {
                return ((string)(this["Due_OrderMan_Core_Due_OrderManDocumentsManager_SynchMinWait"]));
            }
            set {
                this["Due_OrderMan_Core_Due_OrderManDocumentsManager_SynchMinWait"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public string Due_OrderMan_Core_Due_OrderManDocumentsManager_SynchSplitMinWait {
            get {
                return ((string)(this["Due_OrderMan_Core_Due_OrderManDocumentsManager_SynchSplitMinWait"]));
            }
            set {
                this["Due_OrderMan_Core_Due_OrderManDocumentsManager_SynchSplitMinWait"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("5000")]
        public string Due_OrderMan_Core_Due_OrderManDocumentsManager_SynchMaxWait {
            get {
                return ((string)(this["Due_OrderMan_Core_Due_OrderManDocumentsManager_SynchMaxWait"]));
            }
            set {
                this["Due_OrderMan_Core_Due_OrderManDocumentsManager_SynchMaxWait"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string Due_OrderMan_Core_Due_OrderManDocumentsManager_AbroadMode {
            get {
                return ((string)(this["Due_OrderMan_Core_Due_OrderManDocumentsManager_AbroadMode"]));
            }
            set {
                this["Due_OrderMan_Core_Due_OrderManDocumentsManager_AbroadMode"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0;2")]
        public string Due_OrderMan_Core_Due_OrderManDocumentsManager_AbroadModeDocumentIDs {
            get {
                return ((string)(this["Due_OrderMan_Core_Due_OrderManDocumentsManager_AbroadModeDocumentIDs"]));
            }
            set {
                this["Due_OrderMan_Core_Due_OrderManDocumentsManager_AbroadModeDocumentIDs"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_EnableFastOrderPrint {
            get {
                return ((string)(this["Due_OrderMan_Core_Entities_Due_OrderManComandaManager_EnableFastOrderPrint"]));
            }
            set {
                this["Due_OrderMan_Core_Entities_Due_OrderManComandaManager_EnableFastOrderPrint"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_ForceToMainAfterMovingOrder {
            get {
                return ((string)(this["Due_OrderMan_Core_Entities_Due_OrderManComandaManager_ForceToMainAfterMovingOrder"]));
            }
            set {
                this["Due_OrderMan_Core_Entities_Due_OrderManComandaManager_ForceToMainAfterMovingOrder"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_EnableRecuperoPrecontoTavolo {
            get {
                return ((string)(this["Due_OrderMan_Core_Entities_Due_OrderManComandaManager_EnableRecuperoPrecontoTavolo"]));
            }
            set {
                this["Due_OrderMan_Core_Entities_Due_OrderManComandaManager_EnableRecuperoPrecontoTavolo"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_IdCategorieVariazioniOverridesPerQuantitaCustom {
            get {
                return ((string)(this["Due_OrderMan_Core_Entities_Due_OrderManComandaManager_IdCategorieVariazioniOverridesPerQuantitaCustom"]));
            }
            set {
                this["Due_OrderMan_Core_Entities_Due_OrderManComandaManager_IdCategorieVariazioniOverridesPerQuantitaCustom"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_SynchMinWait {
            get {
                return ((string)(this["Due_OrderMan_Core_Entities_Due_OrderManComandaManager_SynchMinWait"]));
            }
            set {
                this["Due_OrderMan_Core_Entities_Due_OrderManComandaManager_SynchMinWait"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("5000")]
        public string Due_OrderMan_Core_Entities_Due_OrderManComandaManager_SynchMaxWait {
            get {
                return ((string)(this["Due_OrderMan_Core_Entities_Due_OrderManComandaManager_SynchMaxWait"]));
            }
            set {
                this["Due_OrderMan_Core_Entities_Due_OrderManComandaManager_SynchMaxWait"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("oman.FindClientiBySearchString")]
        public string Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_Command {
            get {
                return ((string)(this["Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_Command"]));
            }
            set {
                this["Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_Command"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("StoredProcedure")]
        public string Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_CommandType {
            get {
                return ((string)(this["Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_CommandType"]));
            }
            set {
                this["Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_CommandType"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("20")]
        public string Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_DefaultMaxRows {
            get {
                return ((string)(this["Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_DefaultMaxRows"]));
            }
            set {
                this["Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_DefaultMaxRows"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("30")]
        public string Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_DefaultMaxDescriptionLength {
            get {
                return ((string)(this["Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_DefaultMaxDescriptionLength"]));
            }
            set {
                this["Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_DefaultMaxDescriptionLength"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("NON ASSEGNATO")]
        public string Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_DefaultMaxNeutralDescription {
            get {
                return ((string)(this["Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_DefaultMaxNeutralDescription"]));
            }
            set {
                this["Due_OrderMan_Clienti_Due_OrderManClientiManager_FindClientiBySearchString_DefaultMaxNeutralDescription"] = value;
            }
        }
    }
}
