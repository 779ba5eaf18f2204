//------------------------------------------------------------------------------
// Settings of the table-service app (the names its managers read through Due_SettingsHandler).
// Default values: those of the table-service core (011) and of the handhelds' screens (010), every address on this machine.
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
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string Due_OrderMan_Max_Implementors_Due_OrderManManagerMax_IsPricesVisible {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Due_OrderManManagerMax_IsPricesVisible"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Due_OrderManManagerMax_IsPricesVisible"] = value;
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

        // handhelds bound to a user or a room: serial=Username;serial=Username and serial=ID Sala;... (none)
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string SerialNumberBindingsForUsers {
            get {
                return ((string)(this["SerialNumberBindingsForUsers"]));
            }
            set {
                this["SerialNumberBindingsForUsers"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string SerialNumberBindingsForRooms {
            get {
                return ((string)(this["SerialNumberBindingsForRooms"]));
            }
            set {
                this["SerialNumberBindingsForRooms"] = value;
            }
        }

        // the menu card under Res/MenuCard (MenuCard.bly)
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("MenuCard")]
        public string MenuCardFileName {
            get {
                return ((string)(this["MenuCardFileName"]));
            }
            set {
                this["MenuCardFileName"] = value;
            }
        }

        // menu card schemas beside FullActive/FullDeactive: name=active scan codes;... (OnlyOptions: the options key)
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("OnlyOptions=1")]
        public string MenuCardExceptionSchemas {
            get {
                return ((string)(this["MenuCardExceptionSchemas"]));
            }
            set {
                this["MenuCardExceptionSchemas"] = value;
            }
        }

        // the table grid: each table's button text by columns on screen ({0} name, {1} free/occupied) and the name's length
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("{0} {1}")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFormat1Columns {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFormat1Columns"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFormat1Columns"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("12")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFixedLength1Columns {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFixedLength1Columns"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFixedLength1Columns"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("{0}{1}")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFormat2Columns {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFormat2Columns"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFormat2Columns"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("7")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFixedLength2Columns {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFixedLength2Columns"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFixedLength2Columns"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("{0}")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFormat3Columns {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFormat3Columns"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFormat3Columns"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("5")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFixedLength3Columns {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFixedLength3Columns"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_TableNameFixedLength3Columns"] = value;
            }
        }

        // the handhelds' screens: what they show
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string TableSelectionIsMainScreen {
            get {
                return ((string)(this["TableSelectionIsMainScreen"]));
            }
            set {
                this["TableSelectionIsMainScreen"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string PrioritizeTableSelectionUsingKeyboard {
            get {
                return ((string)(this["PrioritizeTableSelectionUsingKeyboard"]));
            }
            set {
                this["PrioritizeTableSelectionUsingKeyboard"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("None")]
        public string SalaSelectorBinding {
            get {
                return ((string)(this["SalaSelectorBinding"]));
            }
            set {
                this["SalaSelectorBinding"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string AlwaysDeleteRowsComanda {
            get {
                return ((string)(this["AlwaysDeleteRowsComanda"]));
            }
            set {
                this["AlwaysDeleteRowsComanda"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string ForceCopertiInsert {
            get {
                return ((string)(this["ForceCopertiInsert"]));
            }
            set {
                this["ForceCopertiInsert"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string ShowDetailedInfoOnOrderManCommandLoad {
            get {
                return ((string)(this["ShowDetailedInfoOnOrderManCommandLoad"]));
            }
            set {
                this["ShowDetailedInfoOnOrderManCommandLoad"] = value;
            }
        }

        // courses (rounds) and dish families
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string UseTurni {
            get {
                return ((string)(this["UseTurni"]));
            }
            set {
                this["UseTurni"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string UseTurnoDefaultPietanze {
            get {
                return ((string)(this["UseTurnoDefaultPietanze"]));
            }
            set {
                this["UseTurnoDefaultPietanze"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("5")]
        public string RoundsCount {
            get {
                return ((string)(this["RoundsCount"]));
            }
            set {
                this["RoundsCount"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string UsaMarce {
            get {
                return ((string)(this["UsaMarce"]));
            }
            set {
                this["UsaMarce"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string UseFamilyGrouping {
            get {
                return ((string)(this["UseFamilyGrouping"]));
            }
            set {
                this["UseFamilyGrouping"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("1")]
        public string FamilyGroupCount {
            get {
                return ((string)(this["FamilyGroupCount"]));
            }
            set {
                this["FamilyGroupCount"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string RenderFamiglia {
            get {
                return ((string)(this["RenderFamiglia"]));
            }
            set {
                this["RenderFamiglia"] = value;
            }
        }

        // the order's tool bar
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string ShowMoveRowsOnTableToolButton {
            get {
                return ((string)(this["ShowMoveRowsOnTableToolButton"]));
            }
            set {
                this["ShowMoveRowsOnTableToolButton"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string ShowSubTables {
            get {
                return ((string)(this["ShowSubTables"]));
            }
            set {
                this["ShowSubTables"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string ShowGoToPrintDocumentWindowToolButton {
            get {
                return ((string)(this["ShowGoToPrintDocumentWindowToolButton"]));
            }
            set {
                this["ShowGoToPrintDocumentWindowToolButton"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string ShowImmediatePrintDocument1ToolButton {
            get {
                return ((string)(this["ShowImmediatePrintDocument1ToolButton"]));
            }
            set {
                this["ShowImmediatePrintDocument1ToolButton"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("-1")]
        public string ImmediatePrintDocument1ToolButtonIndex {
            get {
                return ((string)(this["ImmediatePrintDocument1ToolButtonIndex"]));
            }
            set {
                this["ImmediatePrintDocument1ToolButtonIndex"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string ShowPrintOrderToolButton {
            get {
                return ((string)(this["ShowPrintOrderToolButton"]));
            }
            set {
                this["ShowPrintOrderToolButton"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string ShowChangePriceToolButton {
            get {
                return ((string)(this["ShowChangePriceToolButton"]));
            }
            set {
                this["ShowChangePriceToolButton"] = value;
            }
        }

        // money: the symbol, and a second currency shown beside it (off) at MoneyConversionFactor units per unit
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("€")]
        public string MoneySymbol {
            get {
                return ((string)(this["MoneySymbol"]));
            }
            set {
                this["MoneySymbol"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string MoneySymbol2 {
            get {
                return ((string)(this["MoneySymbol2"]));
            }
            set {
                this["MoneySymbol2"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string ShowDoubleMoneyValues {
            get {
                return ((string)(this["ShowDoubleMoneyValues"]));
            }
            set {
                this["ShowDoubleMoneyValues"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("1")]
        public string MoneyConversionFactor {
            get {
                return ((string)(this["MoneyConversionFactor"]));
            }
            set {
                this["MoneyConversionFactor"] = value;
            }
        }

        // handwritten fax to the production centres: the drawing resampled to width x height (10..240), flipped or not
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string FaxEnabled {
            get {
                return ((string)(this["FaxEnabled"]));
            }
            set {
                this["FaxEnabled"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("160")]
        public string FaxResampleWidth {
            get {
                return ((string)(this["FaxResampleWidth"]));
            }
            set {
                this["FaxResampleWidth"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("160")]
        public string FaxResampleHeight {
            get {
                return ((string)(this["FaxResampleHeight"]));
            }
            set {
                this["FaxResampleHeight"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string FaxFlipX {
            get {
                return ((string)(this["FaxFlipX"]));
            }
            set {
                this["FaxFlipX"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string FaxFlipY {
            get {
                return ((string)(this["FaxFlipY"]));
            }
            set {
                this["FaxFlipY"] = value;
            }
        }

        // the document made after a fidelity card is created: document type (2 Ricevuta), room, table (-1 none), the dish sold
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string CreateDocumentAfterFidelityCreation {
            get {
                return ((string)(this["CreateDocumentAfterFidelityCreation"]));
            }
            set {
                this["CreateDocumentAfterFidelityCreation"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("2")]
        public string DocumentIDToCreateAfterFidelityCreation {
            get {
                return ((string)(this["DocumentIDToCreateAfterFidelityCreation"]));
            }
            set {
                this["DocumentIDToCreateAfterFidelityCreation"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("1")]
        public string RoomIDForDocumentCreatedAfterFidelityCreation {
            get {
                return ((string)(this["RoomIDForDocumentCreatedAfterFidelityCreation"]));
            }
            set {
                this["RoomIDForDocumentCreatedAfterFidelityCreation"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("-1")]
        public string TableIDForDocumentCreatedAfterFidelityCreation {
            get {
                return ((string)(this["TableIDForDocumentCreatedAfterFidelityCreation"]));
            }
            set {
                this["TableIDForDocumentCreatedAfterFidelityCreation"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("FIDCARD")]
        public string DishCodeForDocumentAfterFidelityCreation {
            get {
                return ((string)(this["DishCodeForDocumentAfterFidelityCreation"]));
            }
            set {
                this["DishCodeForDocumentAfterFidelityCreation"] = value;
            }
        }

        // settings of one class (Due_SettingsUtils.GetAbsoluteSettingConfigKey): PriceMode 0 unit price, 1 row total; waits in milliseconds
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string Due_OrderMan_Max_Implementors_Due_OrderManManagerMax_PreserveLoggedInUserSelectionOnStartup {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Due_OrderManManagerMax_PreserveLoggedInUserSelectionOnStartup"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Due_OrderManManagerMax_PreserveLoggedInUserSelectionOnStartup"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Max_Implementors_Rendering_MenuCard_Due_OrderManMenuCardSchemaCommandLoader_UsesMacro {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_MenuCard_Due_OrderManMenuCardSchemaCommandLoader_UsesMacro"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_MenuCard_Due_OrderManMenuCardSchemaCommandLoader_UsesMacro"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public string Due_OrderMan_Max_Implementors_Rendering_Comanda_EngineDriver_RalvaRioComandaRenderingEngineDriver_PriceMode {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_Comanda_EngineDriver_RalvaRioComandaRenderingEngineDriver_PriceMode"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_Comanda_EngineDriver_RalvaRioComandaRenderingEngineDriver_PriceMode"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Max_Implementors_Rendering_Comanda_EngineDriver_RalvaRioComandaRenderingEngineDriver_RenderTurno {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_Comanda_EngineDriver_RalvaRioComandaRenderingEngineDriver_RenderTurno"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_Comanda_EngineDriver_RalvaRioComandaRenderingEngineDriver_RenderTurno"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("10")]
        public string Due_OrderMan_Max_Implementors_Rendering_Comanda_EngineDriver_RalvaRioComandaRenderingEngineDriver_RigaMaxLengthFixed {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_Comanda_EngineDriver_RalvaRioComandaRenderingEngineDriver_RigaMaxLengthFixed"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_Comanda_EngineDriver_RalvaRioComandaRenderingEngineDriver_RigaMaxLengthFixed"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Max_Implementors_Rendering_ComandaTotale_RalvaRioComandaTotaleShow_Enabled {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_ComandaTotale_RalvaRioComandaTotaleShow_Enabled"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_ComandaTotale_RalvaRioComandaTotaleShow_Enabled"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public string Due_OrderMan_Max_Implementors_Rendering_ComandaToolBar_RalvaRioComandaToolBarHandleEvent_SynchMinWait {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_ComandaToolBar_RalvaRioComandaToolBarHandleEvent_SynchMinWait"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_ComandaToolBar_RalvaRioComandaToolBarHandleEvent_SynchMinWait"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("5000")]
        public string Due_OrderMan_Max_Implementors_Rendering_ComandaToolBar_RalvaRioComandaToolBarHandleEvent_SynchMaxWait {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_ComandaToolBar_RalvaRioComandaToolBarHandleEvent_SynchMaxWait"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_ComandaToolBar_RalvaRioComandaToolBarHandleEvent_SynchMaxWait"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Max_Implementors_Rendering_ContiSeparati_RalvaRioContiSeparatiGUIShow_ShowPriceOnRows {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_ContiSeparati_RalvaRioContiSeparatiGUIShow_ShowPriceOnRows"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_ContiSeparati_RalvaRioContiSeparatiGUIShow_ShowPriceOnRows"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public string Due_OrderMan_Max_Implementors_Rendering_ContiSeparati_RalvaRioContiSeparatiGUIShow_PriceMode {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_ContiSeparati_RalvaRioContiSeparatiGUIShow_PriceMode"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_ContiSeparati_RalvaRioContiSeparatiGUIShow_PriceMode"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Max_Implementors_Rendering_SpostaRigheComanda_RalvaRioSpostaRigheComandaGUIShow_ShowPriceOnRows {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_SpostaRigheComanda_RalvaRioSpostaRigheComandaGUIShow_ShowPriceOnRows"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_SpostaRigheComanda_RalvaRioSpostaRigheComandaGUIShow_ShowPriceOnRows"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public string Due_OrderMan_Max_Implementors_Rendering_SpostaRigheComanda_RalvaRioSpostaRigheComandaGUIShow_PriceMode {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_SpostaRigheComanda_RalvaRioSpostaRigheComandaGUIShow_PriceMode"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_SpostaRigheComanda_RalvaRioSpostaRigheComandaGUIShow_PriceMode"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string Due_OrderMan_Max_Implementors_Rendering_StampaDocumento_RalvaRioStampaDocumentoGUIShow_CanPrintDocumentWithInsufficientPayment {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_StampaDocumento_RalvaRioStampaDocumentoGUIShow_CanPrintDocumentWithInsufficientPayment"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_StampaDocumento_RalvaRioStampaDocumentoGUIShow_CanPrintDocumentWithInsufficientPayment"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string Due_OrderMan_Max_Implementors_Rendering_StampaDocumento_RalvaRioStampaDocumentoGUIHandleEvent_GoToOptionsAfterPrint {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_StampaDocumento_RalvaRioStampaDocumentoGUIHandleEvent_GoToOptionsAfterPrint"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_StampaDocumento_RalvaRioStampaDocumentoGUIHandleEvent_GoToOptionsAfterPrint"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public string Due_OrderMan_Max_Implementors_Rendering_RecuperoPreconto_RalvaRioRecuperoPrecontoGUIHandleEvent_DocumentTypeID {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_RecuperoPreconto_RalvaRioRecuperoPrecontoGUIHandleEvent_DocumentTypeID"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_RecuperoPreconto_RalvaRioRecuperoPrecontoGUIHandleEvent_DocumentTypeID"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("1")]
        public string Due_OrderMan_Max_Implementors_Rendering_CreazioneFidelityValore_RalvaRioCreazioneFidelityValoreKeyboardHandleEvent_CardTemplateId {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_CreazioneFidelityValore_RalvaRioCreazioneFidelityValoreKeyboardHandleEvent_CardTemplateId"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_CreazioneFidelityValore_RalvaRioCreazioneFidelityValoreKeyboardHandleEvent_CardTemplateId"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_SimulateFreedTableState {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_SimulateFreedTableState"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicShow_SimulateFreedTableState"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("1000")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicHandleEvent_GraceTimeAfterLastPrintOrder {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicHandleEvent_GraceTimeAfterLastPrintOrder"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicHandleEvent_GraceTimeAfterLastPrintOrder"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicHandleEvent_ResetCurrentPageIndexOnEnterTable {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicHandleEvent_ResetCurrentPageIndexOnEnterTable"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicHandleEvent_ResetCurrentPageIndexOnEnterTable"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicHandleEvent_ResetCurrentPageIndexOnClose {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicHandleEvent_ResetCurrentPageIndexOnClose"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicHandleEvent_ResetCurrentPageIndexOnClose"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicHandleEvent_ResetCurrentPageIndexOnRefresh {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicHandleEvent_ResetCurrentPageIndexOnRefresh"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoloByGraphicHandleEvent_ResetCurrentPageIndexOnRefresh"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiShow_HighlightNotEmptyComanda {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiShow_HighlightNotEmptyComanda"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiShow_HighlightNotEmptyComanda"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("{0}")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiShow_HighlightNotEmptyComandaFormat {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiShow_HighlightNotEmptyComandaFormat"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiShow_HighlightNotEmptyComandaFormat"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiShow_ShowPrice {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiShow_ShowPrice"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiShow_ShowPrice"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiInSalaShow_HighlightNotEmptyComanda {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiInSalaShow_HighlightNotEmptyComanda"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiInSalaShow_HighlightNotEmptyComanda"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("{0}")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiInSalaShow_HighlightNotEmptyComandaFormat {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiInSalaShow_HighlightNotEmptyComandaFormat"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiInSalaShow_HighlightNotEmptyComandaFormat"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public string Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiInSalaShow_ShowPrice {
            get {
                return ((string)(this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiInSalaShow_ShowPrice"]));
            }
            set {
                this["Due_OrderMan_Max_Implementors_Rendering_TavoliAdvanced_RalvaRioTavoliOccupatiInSalaShow_ShowPrice"] = value;
            }
        }

        // MenuCard_<scan code> = the command a menu-card field runs (none); WorkingFolder = where the device data checksums are kept (unset: the temp folder)

        // the base station's antenna, opened by the main window: serial port number and baud rate
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("1")]
        public int AntennaPortNumber {
            get {
                return ((int)(this["AntennaPortNumber"]));
            }
            set {
                this["AntennaPortNumber"] = value;
            }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("38400")]
        public int AntennaBaudRate {
            get {
                return ((int)(this["AntennaBaudRate"]));
            }
            set {
                this["AntennaBaudRate"] = value;
            }
        }
    }
}
