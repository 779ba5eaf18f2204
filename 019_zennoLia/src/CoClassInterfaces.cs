namespace zennoLia
{
    using System;
    using stdole;
    using VBA;

    // The coclass interfaces of the type library: each is its class's default interface under the class's
    // own name (Comanda for ComandaClass), the name the callers and the other interfaces use. The class
    // interface's property accessors (get_X/set_X) stand here as the properties the callers read and set.

    public interface AnagraficaSconti : _AnagraficaSconti
    {
    }

    public interface BancaCliente : _BancaCliente
    {
        int id { get; set; }
        string nome { get; set; }
        string filiale { get; set; }
        int idClienteBanca { get; set; }
        string ABI { get; set; }
        string CAB { get; set; }
        string CIN { get; set; }
        string SIA { get; set; }
        string contoCorrente { get; set; }
    }

    public interface BuonoPasto : _BuonoPasto
    {
        int colorePulsante { get; set; }
        int ordinePulsante { get; set; }
        int id { get; set; }
        string descrizione { get; set; }
        double importo { get; set; }
        double Sconto { get; set; }
        double aliquotaIva { get; set; }
    }

    public interface Categoria : _Categoria
    {
        bool isMaggiorazioneAsporto { get; set; }
        bool isEscludiCalcoloScontoTotale { get; set; }
        int idGruppoCategoria { get; set; }
        int idCategoriaSuccessiva { get; set; }
        bool isEscludiCalcoloMaggiorazioneTotale { get; set; }
        bool isVisualizzaSuLista { get; set; }
        int idCategoria { get; set; }
        LinguaListino lingua { get; set; }
        stdole.StdFont FontUser { get; set; }
        string descrizione { get; set; }
        string descrizionePulsante { get; set; }
        bool EASYORDER_isMenuDelGiorno { get; set; }
        int EASYORDER_idMenuDelGiorno { get; set; }
        Collection idCategorieVariazioni { get; set; }
        Collection pietanzeCategoria { get; set; }
    }

    public interface categoriaVariazioni : _categoriaVariazioni
    {
        LinguaListino lingua { get; set; }
        int idIcona { get; set; }
        int id { get; set; }
        int idIcon { get; set; }
        string descrizione { get; set; }
        string descrizionePulsante { get; set; }
        stdole.StdFont FontUser { get; set; }
        Collection variazioni { get; set; }
    }

    public interface centriProduzione : _centriProduzione
    {
    }

    public interface CentroProduzione : _CentroProduzione
    {
        LinguaListino lingua { get; set; }
        LinguaListino linguaAggiuntiva { get; set; }
        bool visibileAsporto { get; set; }
        int id { get; set; }
        bool attivo { get; set; }
        bool ShowOnEco { get; set; }
        bool predefinito { get; set; }
        string descrizione { get; set; }
        int indexStampante { get; set; }
        prn_tipoStampante TipoStampante_Attiva { get; set; }
        string Stampante_attiva { get; set; }
        double portataMassima { get; set; }
        double NrMaxConsegneEffettuabili { get; set; }
    }

    public interface CollezioneBuoni : _CollezioneBuoni
    {
    }

    public interface CollezioneMenuFissi : _CollezioneMenuFissi
    {
    }

    public interface Comanda : _Comanda, __Comanda_Event
    {
        LinguaListino LinguaComanda { get; set; }
        OptionManager.tipoConsegnaAsporto tipoConsegna_ComandaAsporto { get; set; }
        int id { get; set; }
        int numeroComanda { get; set; }
        int idTesseraFidelity { get; set; }
        int idAcconto { get; set; }
        string oraConsegnaAsporto { get; set; }
        string noteAsporto { get; set; }
        Collection Righe { get; set; }
        Collection RigheEliminate { get; set; }
        easyPOSCliente clienteAsporto { get; set; }
        double importoComanda { get; set; }
        Sala sala_comanda { get; set; }
        Tavolo tavolo_comanda { get; set; }
    }

    public interface comandeSospesePDA : _comandeSospesePDA
    {
    }

    public interface ConfigurazioneDati : _ConfigurazioneDati
    {
    }

    public interface consegnaAsporto : _consegnaAsporto
    {
        string indirizzoCliente { get; set; }
        OptionManager.tipoConsegnaAsporto tipoConsegna { get; set; }
        bool Stampata { get; set; }
        Pony ponyAssociato { get; set; }
        string codiceFidelity { get; set; }
        Comanda comandaAssociata { get; set; }
        string note { get; set; }
        string telefonoCliente { get; set; }
        string telefonoCliente2 { get; set; }
        DateTime durata { get; set; }
        DateTime oraConsegna { get; set; }
        double preavvisoPreparazione { get; set; }
        int idCliente { get; set; }
        bool stampatoConto { get; set; }
        ZonaConsegna zonaAssociata { get; set; }
        bool consegnata { get; set; }
        bool trasferita { get; set; }
        bool IsPagata { get; set; }
        bool isDocumentoEmesso { get; set; }
        bool ricevuta { get; set; }
        DateTime oraInvio { get; set; }
        DateTime oraCreaz { get; set; }
        string CAPCliente { get; set; }
        string CittaCliente { get; set; }
        string CoordinataCliente { get; set; }
        string CivicoCliente { get; set; }
        string InternoCliente { get; set; }
        string PianoCliente { get; set; }
        string ScalaCliente { get; set; }
        string ProvinciaCliente { get; set; }
        kOrigineComanda OrigineComanda { get; set; }
        bool SMSNotifica_IsRichiesto { get; set; }
        string SMSNotifica_Testo { get; set; }
        DateTime SMSNotifica_CreatoIl { get; set; }
        DateTime SMSNotifica_RichiestoIl { get; set; }
        int SMSNotifica_IdMessaggio { get; set; }
        string SMSNotifica_NumeroDestinatario { get; set; }
        double Peso { get; set; }
    }

    public interface Conto : _Conto
    {
        LinguaListino lingua { get; set; }
        int cliente { get; set; }
        bool calcoloResto_Locked { get; set; }
        string CF_PIVA { get; set; }
        RistampaDoc InfoRistampa { get; set; }
        string Valuta2 { get; set; }
        double ImportoValuta2 { get; set; }
        double CambioValuta2 { get; set; }
    }

    public interface easyPOS_FideltyCard : _easyPOS_FideltyCard
    {
        int idTessera { get; set; }
        double creditoInizialeTesseraPrepagata { get; set; }
        double creditoTesseraPrepagata { get; set; }
        int idTransazione { get; set; }
    }

    public interface Easypos_SkinManager : _Easypos_SkinManager
    {
        double BackColor_Form { get; set; }
        double BackColor_Button { get; set; }
        double BackColor_Text { get; set; }
        double BackButtonColor_Scroll { get; set; }
        double BackColor_SpecialButton { get; set; }
        double BackColor_Display { get; set; }
        double BackColor_Turni { get; set; }
        double ForeColor_Testo { get; set; }
        double ForeColor_Button { get; set; }
        double ForeColor_Grid { get; set; }
        double BackColor_RowGridComanda_NonIncludereInConto { get; set; }
        double BackColor_RowGridComanda_TurnoVeloce { get; set; }
        double BackColor_RowGridComanda_InComposizione_BackColor { get; set; }
        double BackColor_RowGridComanda_Composta { get; set; }
        double BackColor_RowGridComanda_Variazione { get; set; }
        double BackColor_RowGridComanda_Omaggio { get; set; }
        double BackColor_RowGridComanda_RigaBloccata { get; set; }
        double ForeColor_RowGridComanda_PrezzoVariazione { get; set; }
        double ForeColor_RowGridComanda_PrezzoInComposizione { get; set; }
    }

    public interface easyPOS_SQLString : _easyPOS_SQLString
    {
    }

    public interface easyPOSAnagrafiche : _easyPOSAnagrafiche, __easyPOSAnagrafiche_Event
    {
    }

    public interface easyPOSCliente : _easyPOSCliente
    {
        int id { get; set; }
        string ragioneSociale { get; set; }
        string indirizzo { get; set; }
        string Citta { get; set; }
        string CAP { get; set; }
        string telefono { get; set; }
        string telefono2 { get; set; }
        string Provincia { get; set; }
        string partitaIva { get; set; }
        string codiceFiscale { get; set; }
        string referente { get; set; }
        string coordinata { get; set; }
        string Civico { get; set; }
        string Interno { get; set; }
        string Piano { get; set; }
        string Scala { get; set; }
        string fax { get; set; }
        string email { get; set; }
        string NoteCliente { get; set; }
        string sitoInternet { get; set; }
        bool cliente { get; set; }
        bool fornitore { get; set; }
        bool fornitoreBuoni { get; set; }
        string stato { get; set; }
        double scontoBuoni { get; set; }
        double scontoDocumenti { get; set; }
        double scontoScorporoIva { get; set; }
        bool isAttivo { get; set; }
        bool Fido_ControlloMassimale { get; set; }
        int Fido_NrColazioni { get; set; }
        int Fido_NrPranzi { get; set; }
        int Fido_NrCene { get; set; }
        double Fido_ImportoColazioni { get; set; }
        double Fido_ImportoPranzi { get; set; }
        double Fido_ImportoCene { get; set; }
        int idPagamentoAttivo { get; set; }
        int idBancaAttiva { get; set; }
    }

    public interface easyposDestinazioniCliente : _easyposDestinazioniCliente
    {
        int idDestinazione { get; set; }
        string CodiceDestinazione { get; set; }
        string ragioneSociale { get; set; }
        string indirizzo { get; set; }
        string CAP { get; set; }
        string comune { get; set; }
        string Provincia { get; set; }
        string Nazione { get; set; }
        bool IsFatturazione { get; set; }
        int idZona { get; set; }
        string telefono { get; set; }
        string coordinata { get; set; }
        string Civico { get; set; }
        string Interno { get; set; }
        string Piano { get; set; }
        string Scala { get; set; }
        string telefono2 { get; set; }
    }

    public interface IButton_User : _IButton_User
    {
    }

    public interface impostazioniGrafiche : _impostazioniGrafiche
    {
    }

    public interface ImpostaziooniLingue : _ImpostaziooniLingue
    {
    }

    public interface Ingrediente : _Ingrediente
    {
        string descrizione { get; set; }
        string DescrizioneBreve { get; set; }
        int idIngrediente { get; set; }
    }

    public interface KitchenMonitor : _KitchenMonitor
    {
    }

    public interface KM_Monitor : _KM_Monitor
    {
        string descrizione { get; set; }
        int maxSize { get; set; }
        int idDestMonitor { get; set; }
        bool IsAlimentaECO { get; set; }
    }

    public interface KM_RegolaMonitor : _KM_RegolaMonitor
    {
        int idMonitor { get; set; }
        int idCDP { get; set; }
        int idCDP1 { get; set; }
        int idCDP2 { get; set; }
        int idCDP3 { get; set; }
        int idCDP4 { get; set; }
    }

    public interface listaIngredienti : _listaIngredienti
    {
    }

    public interface ListinoPietanze : _ListinoPietanze
    {
        LinguaListino lingua { get; set; }
        Collection categorie { get; set; }
        Collection pietanze { get; set; }
        Collection CatVariazioni { get; set; }
        Collection MenuDelGiorno { get; set; }
    }

    public interface MenuDelGiorno : _MenuDelGiorno
    {
        int IdMenu { get; set; }
        kTipoAperturaMenu tipoMenu { get; set; }
        bool isUsaPrezziMenu { get; set; }
        bool isAttivoControllo { get; set; }
        bool isApplicaPrezzoVariazioneAggiunta { get; set; }
        bool isApplicaPrezzoVariazioneDiminuzione { get; set; }
        bool isUsaComposizioni { get; set; }
        bool isUsaFormati { get; set; }
        kTipoGestioneMenu TipoGestioneMenu { get; set; }
        string TipoInserimentoPrezzi { get; set; }
        string descrizione { get; set; }
        Collection dettaglioPietanze { get; set; }
    }

    public interface MenuFisso : _MenuFisso
    {
        int id { get; set; }
        string descrizione { get; set; }
        double importo { get; set; }
        double aliquotaIva { get; set; }
    }

    public interface Pagamento : _Pagamento
    {
    }

    public interface Pietanza : _Pietanza
    {
        LinguaListino lingua { get; set; }
        bool SpesaTrasporto { get; set; }
        StdFont FontUser { get; set; }
        bool IsPietanzaServizio { get; set; }
        bool IsPietanzaSconto { get; set; }
        bool IsEmettiTallon { get; set; }
        bool PremioFid_IsContributo { get; set; }
        bool IsIgnoraPrezziVariazioni { get; set; }
        bool IsEmettiTallon_Riepilogativo { get; set; }
        bool IsMenuGiorno { get; set; }
        string datoExtra_Testo1 { get; set; }
        string datoExtra_Testo2 { get; set; }
        string datoExtra_Testo3 { get; set; }
        string datoExtra_id1_Descrizione { get; set; }
        string datoExtra_id2_Descrizione { get; set; }
        string datoExtra_id3_Descrizione { get; set; }
        int datoExtra_id1 { get; set; }
        int datoExtra_id2 { get; set; }
        int datoExtra_id3 { get; set; }
        TipoPremioPietanza TipoPremio { get; set; }
        double ValorePremio { get; set; }
        bool HasGiacenzaLight { get; set; }
        double SogliaSegnalazioneGiacenzaLight { get; set; }
        double GiacenzaLight { get; set; }
        int id { get; set; }
        string descrizione { get; set; }
        string descrizionePulsante { get; set; }
        int idCategoria { get; set; }
    }

    public interface Pietanze_DatiUlteriori : _Pietanze_DatiUlteriori
    {
        bool isAttiva { get; set; }
        string descrizione { get; set; }
        bool Testo1_IsAttivo { get; set; }
        string Testo1_Descrizione { get; set; }
        bool Testo2_IsAttivo { get; set; }
        string Testo2_Descrizione { get; set; }
        bool Testo3_IsAttivo { get; set; }
        string Testo3_Descrizione { get; set; }
        bool Id1_IsAttivo { get; set; }
        string Id1_Descrizione { get; set; }
        bool Id2_IsAttivo { get; set; }
        string Id2_Descrizione { get; set; }
        bool Id3_IsAttivo { get; set; }
        string Id3_Descrizione { get; set; }
    }

    public interface PizzaPlanner : _PizzaPlanner
    {
    }

    public interface Pizzeria : _Pizzeria
    {
        Collection sale { get; set; }
    }

    public interface Pony : _Pony
    {
        string note { get; set; }
        double capacitaMax { get; set; }
        int idPersonale { get; set; }
        bool predefinito { get; set; }
        bool UsaPerBanco { get; set; }
        double durataConsegna { get; set; }
        string descrizione { get; set; }
        statoPony stato { get; set; }
    }

    public interface Prenotazione : _Prenotazione
    {
        int id { get; set; }
        DateTime dataPrenotazione { get; set; }
        double tempoNotifica { get; set; }
        string cliente { get; set; }
        int coperti { get; set; }
        string notePrenotazione { get; set; }
        int Tavolo { get; set; }
        int Sala { get; set; }
    }

    public interface Preorder : _Preorder
    {
    }

    public interface PrinterDevice : _PrinterDevice
    {
        string name { get; set; }
        int Index { get; set; }
    }

    public interface Promozioni : _Promozioni
    {
    }

    public interface Promozioni_Caratteristiche : _Promozioni_Caratteristiche
    {
        int id { get; set; }
        int idTestata { get; set; }
        int idMagazzino { get; set; }
        DateTime ValidaDal { get; set; }
        DateTime ValidaAl { get; set; }
        DateTime ValidaDalle { get; set; }
        DateTime ValidaAlle { get; set; }
        DateTime DataCreaz { get; set; }
        DateTime DataAgg { get; set; }
        string UtenteUltimoAccesso { get; set; }
    }

    public interface Promozioni_Dettagli : _Promozioni_Dettagli
    {
        int id { get; set; }
        int idTestata { get; set; }
        int idGruppo { get; set; }
        int idCategoria { get; set; }
        int idPietanza { get; set; }
        int idListino { get; set; }
        double ImportoSconto { get; set; }
        double PercentualeSconto { get; set; }
        DateTime DataCreaz { get; set; }
        DateTime DataAgg { get; set; }
        string UtenteUltimoAccesso { get; set; }
        kPromoPrezzo idTipoPrezzoPietanza { get; set; }
        double prezzoPietanza { get; set; }
        kPromoPrezzo idTipoPrezzoVariazione { get; set; }
        double PrezzoVariazione { get; set; }
        int IdPietanzaMenu { get; set; }
    }

    public interface Promozioni_Gruppi : _Promozioni_Gruppi
    {
        int id { get; set; }
        int idTestata { get; set; }
        string descrizione { get; set; }
        int Priorita { get; set; }
        DateTime DataCreaz { get; set; }
        DateTime DataAgg { get; set; }
        string UtenteUltimoAccesso { get; set; }
        kTipoPromo IdTipoPromo { get; set; }
    }

    public interface Promozioni_Testate : _Promozioni_Testate
    {
        int id { get; set; }
        string descrizione { get; set; }
        DateTime DataCreaz { get; set; }
        DateTime DataAgg { get; set; }
        string UtenteUltimoAccesso { get; set; }
    }

    public interface Ricettario : _Ricettario
    {
    }

    public interface RigaComanda : _RigaComanda
    {
        string oraOrdinazione { get; set; }
        bool isRigaServizio { get; set; }
        int idTesseraFidelity { get; set; }
        int idAcconto { get; set; }
        int numeroComanda { get; set; }
        int idUtente { get; set; }
        int idRiga { get; set; }
        double quantitaPreModifica { get; set; }
        bool segnalazione { get; set; }
        bool isMenuFisso { get; set; }
        bool isMenuFisso_Ex { get; set; }
        int menuFissoAssociato { get; set; }
        int idConto { get; set; }
        formatiPietanza formatoRiga { get; set; }
        LinguaListino lingua { get; set; }
        bool stampabile { get; set; }
        double prezzo { get; set; }
        double aliquotaIva { get; set; }
        string descrizione { get; set; }
        double qta { get; set; }
        bool Stampata { get; set; }
        bool modificata { get; set; }
        int turno { get; set; }
        int turnoPreModifica { get; set; }
        int rigaMaster_mezzaPietanza { get; set; }
        double qta_mezzaPietanza { get; set; }
        double PrezzoMassimo { get; set; }
        int idPietanzaAssociata { get; set; }
        double prezzoComplessivo { get; set; }
        rigaComanda_tipoComposizione tipoComposizione { get; set; }
        int idListinoAttivo { get; set; }
        bool omaggio { get; set; }
        bool bloccata { get; set; }
        bool NonFiscale { get; set; }
        bool rigaSconto { get; set; }
        tipoScontoRiga TipoSconto { get; set; }
        TipoRigaComanda idTipoRiga { get; set; }
        string barcode { get; set; }
        DateTime DataAgg { get; set; }
        string CFPiva { get; set; }
        string Valuta2 { get; set; }
        double ImportoValuta2 { get; set; }
        double CambioValuta2 { get; set; }
        short famiglia { get; set; }
        int idMenuDelGiorno { get; set; }
        int chiaveComposizione { get; set; }
        double ImportoTotale_Riga { get; set; }
        bool StampataAlmenoUnaVolta { get; set; }
        string descrizioneCompleta { get; set; }
        Pietanza pietanzaAssociata { get; set; }
        Collection variazioni { get; set; }
    }

    public interface RistampaDoc : _RistampaDoc
    {
        bool isRistampa { get; set; }
        int NumeroDocumento { get; set; }
        int NumeroTransazioneGestionale { get; set; }
        int numeroComanda { get; set; }
        DateTime DataDocumento { get; set; }
    }

    public interface Sala : _Sala
    {
        int id { get; set; }
        string descrizione { get; set; }
        double percentualeServizio { get; set; }
        int idMagazzino { get; set; }
        string pathImmagineSfondo { get; set; }
        bool inserimentoCoperti { get; set; }
        Collection tavoli { get; set; }
    }

    public interface Sconto : _Sconto
    {
        int id { get; set; }
        kTipoSconto TipoSconto { get; set; }
        double Valore { get; set; }
        int Posizione { get; set; }
    }

    public interface Servizio : _Servizio
    {
    }

    public interface SpeseTrasporto : _SpeseTrasporto
    {
    }

    public interface StoricoDocumenti : _StoricoDocumenti
    {
    }

    public interface SyncroLocalData : _SyncroLocalData, __SyncroLocalData_Event
    {
    }

    public interface Tavolo : _Tavolo
    {
        bool StatoPreOrdine { get; set; }
        bool HasPrenotazione { get; set; }
        bool IsTavoloBanco { get; set; }
        bool ConsegnatoCaffeAlTavolo { get; set; }
        int idListinoAttivo { get; set; }
        statiTavolo statoTavolo { get; set; }
        bool SottoTavoli_Attivi { get; set; }
        int left { get; set; }
        int top { get; set; }
        int altezza { get; set; }
        int larghezza { get; set; }
        formaTavolo forma { get; set; }
        int idUtente { get; set; }
        bool bloccato { get; set; }
        double aliquotaIva { get; set; }
        Utilities2bit.kTipoTurno UltimoTurnoStampato { get; set; }
        short IndiceUltimoTurnoStampato { get; set; }
        int id { get; set; }
        int idSala { get; set; }
        string descrizione { get; set; }
        int numeroCoperti { get; set; }
        bool portatoConto { get; set; }
        bool PortatoPreconto { get; set; }
        bool hasContoInAttesa { get; set; }
        bool HasSoloCoperti { get; set; }
        bool inserimentoCoperti { get; set; }
        int idCameriereAssociato { get; set; }
        double ImportoSpesaMinima { get; set; }
        double ImportoPagamenti { get; set; }
        double ImportoComandaAssociata { get; set; }
        int IdTavoloMaster { get; set; }
        bool IsTavoloMaster { get; set; }
        Collection SottoTavoliAssociati { get; set; }
        string GetIdSottoTavoliAssociati { get; }
        int idListinoAttivoFromDatabase { get; set; }
    }

    public interface Variazione : _Variazione
    {
        LinguaListino lingua { get; set; }
        string descrizione { get; set; }
        double aliquotaIva { get; set; }
        string um { get; set; }
        double prezzoA { get; set; }
        double prezzoB { get; set; }
        double prezzoC { get; set; }
        double prezzoADim { get; set; }
        double prezzoBDim { get; set; }
        double prezzoCDim { get; set; }
        string DescrizioneAggiunta { get; set; }
        string DescrizioneDiminuzione { get; set; }
        bool AttivaAggiunta { get; set; }
        bool AttivaDiminuzione { get; set; }
        double prezzoA_Mezza { get; set; }
        double prezzoB_Mezza { get; set; }
        double prezzoC_Mezza { get; set; }
        double prezzoADim_Mezza { get; set; }
        double prezzoBDim_Mezza { get; set; }
        double prezzoCDim_Mezza { get; set; }
        double prezzoADim_Terzo { get; set; }
        double prezzoBDim_Terzo { get; set; }
        double prezzoCDim_Terzo { get; set; }
        double prezzoADim_quarto { get; set; }
        double prezzoBDim_quarto { get; set; }
        double prezzoCDim_quarto { get; set; }
        double prezzoA_Quarto { get; set; }
        double prezzoB_Quarto { get; set; }
        double prezzoC_Quarto { get; set; }
        double prezzoA_Terzo { get; set; }
        double prezzoB_Terzo { get; set; }
        double prezzoC_Terzo { get; set; }
        double prezzoA_Libero1 { get; set; }
        double prezzoB_Libero1 { get; set; }
        double prezzoC_Libero1 { get; set; }
        double prezzoA_Libero2 { get; set; }
        double prezzoB_Libero2 { get; set; }
        double prezzoC_Libero2 { get; set; }
        double prezzoA_Libero3 { get; set; }
        double prezzoB_Libero3 { get; set; }
        double prezzoC_Libero3 { get; set; }
        double prezzoA_Libero4 { get; set; }
        double prezzoB_Libero4 { get; set; }
        double prezzoC_Libero4 { get; set; }
        bool isVariazioneVeloce { get; set; }
        bool IsHidePlusOrMinusIcon { get; set; }
        StdFont FontUser { get; set; }
        int id { get; set; }
        int idCategoriaVariazioni { get; set; }
        double prezzoA_MezzaDim { get; set; }
        double prezzoA_QuartoDim { get; set; }
        double prezzoB_MezzaDim { get; set; }
        double prezzoB_QuartoDim { get; set; }
        double prezzoC_MezzaDim { get; set; }
        double prezzoC_QuartoDim { get; set; }
    }

    public interface VariazioneRigaComanda : _VariazioneRigaComanda
    {
        LinguaListino lingua { get; set; }
        Collection Faxdata { get; set; }
        double prezzo { get; set; }
        kTipoVariazione TipoVariazione { get; set; }
        double aliquotaIva { get; set; }
        string descrizione { get; set; }
        double qta { get; set; }
        int idListinoAttivo { get; set; }
    }

    public interface ZonaConsegna : _ZonaConsegna
    {
        string descrizione { get; set; }
        int coloreAssociato { get; set; }
        int idSala { get; set; }
        double Peso { get; set; }
    }

    // The coclasses declare no events of the source interface and no caller joins one.
    public interface __Comanda_Event
    {
    }

    public interface __SyncroLocalData_Event
    {
    }

    public interface __easyPOSAnagrafiche_Event
    {
    }
}
