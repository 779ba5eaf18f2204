/*
 * Declares the shared enums and structs that code on both sides of a COM boundary exchanges. Each
 * type has a fixed Guid, so its identity in a type library stays the same across rebuilds. The
 * structs use sequential layout with Pack=4 and marshal their strings as BSTRs, so their field
 * order is a binary contract with unmanaged callers. Two structs embed enums from this file:
 * ricettaVariazione holds a tipoMovimentoVariazione and stampanteCopiaComanda holds a
 * prn_tipoStampante. Several enums add alias names that share values with earlier members.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
    [Guid("B0C33A1F-370C-4EA0-9AFC-C6061A65957A")]
    public enum kConnettoreSvr_TipoTest
    {
        /// <summary>
        /// No explicit values, so members number from 0: kConnettoreSvr_TipoTest_SqlCmd is 0 and
        /// kConnettoreSvr_TipoTest_ConnessioneADO is 1.
        /// </summary>
        kConnettoreSvr_TipoTest_SqlCmd,
        kConnettoreSvr_TipoTest_ConnessioneADO
    }
    
    [Guid("082BF035-2F67-4BE9-B061-B420602C2572")]
    public enum kOrigineComanda
    {
        kOrigineComanda_FrontEnd,
        kOrigineComanda_Web
    }
    
    [Guid("B21FBC28-30BD-4C5D-90E6-37E6E65A4503")]
    public enum kPromoPrezzo
    {
        /// <summary>
        /// Numbering starts at 1, so a default-initialized kPromoPrezzo field holds 0, which
        /// matches no named member here.
        /// </summary>
        kPPP_Azzera = 1,
        kPPP_Mantieni = 2,
        kPPP_Personalizza = 3
    }
    
    [Guid("7F477652-6CAA-4486-A46F-0621379F8F30")]
    public enum kRicalcoloImportiCambioIva
    {
        kRicalcoloImportiCambioIva_MantieniPrezzoVendita,
        kRicalcoloImportiCambioIva_CambiaPrezzoVendita
    }
    
    [Guid("62D97ED8-2E46-4730-9C00-8FF12A8AA5B4")]
    public enum kTipoAperturaMenu
    {
        kTipoAperturaMenu_Menu = 1,
        kTipoAperturaMenu_Pagine = 2
    }
    
    [Guid("D14DB046-72CB-4D5D-8E43-87CC7997A5BF")]
    public enum kTipoGestioneMenu
    {
        kTipoGestioneMenu_PrezziListino = 1,
        kTipoGestioneMenu_PrezziMenu = 2,
        kTipoGestioneMenu_MenuFisso = 3
    }
    
    [Guid("D335DA1E-98D0-43A4-9C51-B87D008C1F46")]
    public enum kTipoPromo
    {
        kPT_ScontoRiga = 1,
        kPT_Menu = 2
    }
    
    [Guid("CFBC40F4-1F82-49EF-B867-7DF6D692FEDD")]
    public enum kTipoSconto
    {
        kTS_Valore,
        kTS_Percentuale
    }
    
    [Guid("F7CD294E-5F98-4182-AD46-C55039413FB5")]
    public enum kTipoVariazione
    {
        /// <summary>
        /// The two base values are +1 and -1, which are exact opposites.
        /// </summary>
        k_Aggiunta = 1,
        k_Diminuzione = -1,
        // The names the callers use for these values
        ktvAggiunta = k_Aggiunta,
        ktvDiminuzione = k_Diminuzione,
        kTipoVariazione_Up = k_Aggiunta,
        kTipoVariazione_Down = k_Diminuzione,
        /// <summary>
        /// Every name in this alias block shares a value with k_Aggiunta or k_Diminuzione, so
        /// Enum.ToString and Enum.GetName may return any of the names for that value; compare
        /// numeric values, not names.
        /// </summary>
        Pizza = k_Aggiunta
    }
    
    [Guid("5AD76659-A426-4579-98F4-4F88274A1598")]
    public enum k_ModificheCliente
    {
        k_EliminazioneComanda,
        k_EliminazioneRiga,
        k_RiduzioneQtaRiga,
        k_ModificaDescrizioneRiga,
        k_ModificaPrezzoRiga,
        k_ScaricoQtaNegativa,
        k_EliminazioneRigaComanda
    }
    
    [Guid("67EB3BB8-6A6F-4DF4-B80A-D12DB12276D1")]
    public enum kkRepartiMerceologici
    {
        kkRepartiMerceologici_GetFamiglia = 1,
        kkRepartiMerceologici_GetSottofamiglia = 2,
        kkRepartiMerceologici_GetCategoria = 3,
        kkRepartiMerceologici_GetSottocategoria = 4,
        kkRepartiMerceologici_GetUmFamiglia = 5,
        kkRepartiMerceologici_GetIvaFamiglia = 6,
        kkRepartiMerceologici_GetCodiceIvaFamiglia = 7,
        kkRepartiMerceologici_GetIdReparto = 8,
        kkRepartiMerceologici_GetIdSottoReparto = 9,
        kkRepartiMerceologici_GetIdCategoria = 10,
        kkRepartiMerceologici_GetIdSottoCategoria = 11
    }
    
    [Guid("4EC1F347-0BF5-4558-B593-37F20F4F5FEC")]
    public enum kkStatoArticolo
    {
        kkStatoArticolo_TUTTI,
        kkStatoArticolo_Attivo,
        kkStatoArticolo_Bloccato
    }
    
    [Guid("65323DB7-FB29-442A-AACA-696FF285A497")]
    public enum kkStatoMovimentato
    {
        /// <summary>
        /// Only the first value is explicit, so kkStatoMovimentato_NO becomes 2 and
        /// kkStatoMovimentato_TUTTI becomes 3.
        /// </summary>
        kkStatoMovimentato_SI = 1,
        kkStatoMovimentato_NO,
        kkStatoMovimentato_TUTTI
    }
    
    [Guid("1CC158A7-3849-400D-AFF8-539613E56034")]
    public enum kkTipoArticolo
    {
        /// <summary>
        /// Implicit numbering continues from 1: kAcquisto is 2, kVenditaEAcquisto is 3 and kNessuno
        /// is 4.
        /// </summary>
        kVendita = 1,
        kAcquisto,
        kVenditaEAcquisto,
        kNessuno
    }
    
    [Guid("B05C7384-A198-4905-9708-0FE60CECE9D8")]
    public enum kkTipoDocumento
    {
        /// <summary>
        /// Implicit values run from 0 for kkPreconto through 5 for kkSospeso, so inserting a member
        /// in the middle shifts every later value.
        /// </summary>
        kkPreconto,
        kkPrecontoDefinitivo,
        kkricevuta,
        kkfattura,
        kkScontrinoFiscale,
        kkSospeso
    }
    
    [Guid("9F919374-75BB-4906-85EB-A65AE67175E8")]
    public enum methodSendMailType
    {
        methodSendMailType_CDOSYS,
        methodSendMailType_Thunderbird,
        methodSendMailType_MicrosoftOutlook
    }
    
    [Guid("93052AD2-14D9-430D-BA88-DB46CF750F4F")]
    public enum opzioneInserimentoTurno
    {
        InserimentoTurno_Operatore,
        InserimentoTurno_Categoria
    }
    
    [Guid("80F8F976-B0AC-4421-A9F5-401400740329")]
    public enum ordinamentoComanda
    {
        /// <summary>
        /// The members are declared out of numeric order, but the explicit values still cover 0
        /// through 11 with no gaps and no repeats. Moving a declaration does not change its value;
        /// editing a number does.
        /// </summary>
        ordinamentoComanda_Crescente = 0,
        ordinamentoComanda_deCrescente = 1,
        ordinamentoComanda_Decrescente_Turno = 4,
        ordinamentoComanda_Crescente_Turno = 5,
        ordinamentoComanda_RaggruppatoCategoria = 2,
        ordinamentoComanda_RaggruppatoCategoria_Turno = 3,
        ordinamentoComanda_AlfabeticoAZ = 6,
        ordinamentoComanda_AlfabeticoZA = 7,
        ordinamentoComanda_RaggruppatoCategoriaTurno_AlfabeticoAZ = 8,
        ordinamentoComanda_Codice = 9,
        ordinamentoComanda_CodiceDecrescente = 10,
        ordinamentoComanda_Menu_Cat_Descr = 11,
        // The names the callers use for these values
        Tutte = ordinamentoComanda_Crescente
    }
    
    [Guid("886F9B48-2287-4330-BE66-3A03399753CB")]
    public enum parametroINI
    {
        /// <summary>
        /// Its only member has the implicit value 0.
        /// </summary>
        INI_DisplayECR_DopoChiusura
    }
    
    [Guid("655C3C24-6EE3-4B3D-BF06-F67647F44C9E")]
    public enum prn_tipoStampante
    {
        /// <summary>
        /// Implicit values follow the last explicit one. prn_TM88 through prn_TML90Ric are 0 to 3,
        /// 4 is skipped, prn_PRT100Ric is 5, then prn_Custom282 is 6 up to prn_CustomCube at 10.
        /// prn_EpsonWinDriver follows prn_Html, so it is 995.
        /// </summary>
        prn_TM88,
        prn_295,
        prn_Windows,
        prn_TML90Ric,
        prn_PRT100Ric = 5,
        prn_Custom282,
        prn_OPOSBixolon,
        prn_OPOSEpson,
        prn_Custom282_B,
        prn_CustomCube,
        prn_ZebraTLP2824 = 25,
        prn_CustomCubeRic = 30,
        prn_Epson220 = 600,
        prn_Html = 994,
        prn_EpsonWinDriver
    }
    
    /// <summary>
    /// Pack=4 caps field alignment at 4 bytes, so the doubles get no 8-byte padding in the
    /// unmanaged layout. On a 32-bit process, idArticolo is at offset 0 and the three BSTR pointers
    /// are at 4, 8 and 12. qta therefore starts at 16, and the four qtaFormato doubles follow at
    /// 24, 32, 40 and 48. Reordering or retyping any field changes these offsets for every
    /// unmanaged caller.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4), Guid("D4B5D2FC-1DCD-4593-9513-C493B24291FF")]
    public struct ricettaPietanza
    {
        public int idArticolo;
        [MarshalAs(UnmanagedType.BStr)] public string descrizioneArticolo;
        [MarshalAs(UnmanagedType.BStr)] public string DescrizioneBreve;
        [MarshalAs(UnmanagedType.BStr)] public string codiceArticolo;
        public double qta;
        public double qtaFormato1;
        public double qtaFormato2;
        public double qtaFormato3;
        public double qtaFormato4;
        [MarshalAs(UnmanagedType.BStr)] public string um;
        public short isDiretto;
        public short visibile;
    }
    
    /// <summary>
    /// The first four fields repeat ricettaPietanza's first four in the same types and order, so
    /// their offsets match in both structs.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4), Guid("63203226-1A6A-47B4-BE73-A991C3BDDD5C")]
    public struct ricettaVariazione
    {
        public int idArticolo;
        [MarshalAs(UnmanagedType.BStr)] public string descrizioneArticolo;
        [MarshalAs(UnmanagedType.BStr)] public string DescrizioneBreve;
        [MarshalAs(UnmanagedType.BStr)] public string codiceArticolo;
        public double qtaVariazione;
        public double qtaVariazioneFormato1;
        public double qtaVariazioneFormato2;
        public double qtaVariazioneFormato3;
        public double qtaVariazioneFormato4;
        [MarshalAs(UnmanagedType.BStr)] public string um;
        /// <summary>
        /// An enum field marshals as its underlying int, which takes 4 bytes. Adding members to
        /// tipoMovimentoVariazione therefore leaves this struct's size unchanged.
        /// </summary>
        public tipoMovimentoVariazione tipoMovimento;
    }
    
    [Guid("D14A6063-4EEC-46F4-B545-84FAED91B33F")]
    public enum rigaComanda_tipoComposizione
    {
        /// <summary>
        /// After the explicit -1, numbering resumes at 0: rigaComposizione_MezzaMezza is 0,
        /// rigaComposizione_MezzaDueQuarti is 1, rigaComposizione_QuattroQuarti is 2 and
        /// rigaComposizione_TreTerzi is 3.
        /// </summary>
        rigaComposizione_NessunaComposizione = -1,
        rigaComposizione_MezzaMezza,
        rigaComposizione_MezzaDueQuarti,
        rigaComposizione_QuattroQuarti,
        rigaComposizione_TreTerzi
    }
    
    [Guid("85D26E4A-6F38-41B8-843D-8E4D73ED7902")]
    public enum risultatoStampaComanda
    {
        /// <summary>
        /// rs_StampaInCorso is -1, and the later members count up from 0 for rs_StampaOk to 4 for
        /// rs_StampanteNonAttiva.
        /// </summary>
        rs_StampaInCorso = -1,
        rs_StampaOk,
        rs_CoperchioStampanteAlzato,
        rs_CartaEsaurita,
        rs_CartaQuasiEsaurita,
        rs_StampanteNonAttiva
    }
    
    [Guid("D083B662-4B90-4793-9D55-5BCDAB629203")]
    public enum skinTipoSW
    {
        /// <summary>
        /// Each explicit value restarts the count. skinTipoSW_Genio is 2, skinTipoSW_Gusto is 12
        /// and skinTipoSW_Pronto is 22.
        /// </summary>
        skinTipoSW_Due = 1,
        skinTipoSW_Genio,
        skinTipoSW_Easypos = 11,
        skinTipoSW_Gusto,
        skinTipoSW_Speedy = 21,
        skinTipoSW_Pronto
    }
    
    [Guid("6581DC75-4456-4FFB-ADB6-09D74050C34A")]
    public enum sqlString_POS
    {
        /// <summary>
        /// Values run from 0 for SQL_getElencoClienti to 12 for
        /// SQL_getDettaglioComandaPreoderByIdTavolo, in declaration order.
        /// </summary>
        SQL_getElencoClienti,
        SQL_getDettaglioBuonoPasto,
        SQL_getDettaglioPietanza,
        SQL_getDettaglioTavolo,
        SQL_getDettaglioVariazione,
        SQL_getElencoPietanze,
        SQL_getElencoSale,
        SQL_getElencoVariazioni,
        SQL_getElencoComandeAsporto,
        SQL_getElencoZoneConsegna,
        SQL_getElencoPony,
        SQL_getElencoTavoliConPreorder,
        SQL_getDettaglioComandaPreoderByIdTavolo
    }
    
    /// <summary>
    /// All four fields are pointer-sized or int-sized. tipoStampanteCopia carries the numeric
    /// prn_tipoStampante value, for example 600 for prn_Epson220.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=4), Guid("B49D044C-C59F-4156-B5D9-E0028952EE70")]
    public struct stampanteCopiaComanda
    {
        [MarshalAs(UnmanagedType.BStr)] public string nomeStampanteCopia;
        public prn_tipoStampante tipoStampanteCopia;
        [MarshalAs(UnmanagedType.BStr)] public string ipStampanteCopia;
        [MarshalAs(UnmanagedType.BStr)] public string portaStampanteCopia;
    }
    
    [Guid("B71352BD-110C-4FB4-B1AF-46A28FAF285A")]
    public enum statiTavolo
    {
        /// <summary>
        /// The positive values form two runs: 1 to 6 from stato_libero, and 10 to 12 from
        /// stato_prenotato. The negative values from stato_InOrdinazione down to
        /// stato_HasSoloCoperti run from -1 to -10 and are each set explicitly.
        /// </summary>
        stato_libero = 1,
        stato_occupato,
        stato_disattivato,
        stato_doppio,
        stato_doppio_occupato,
        stato_doppio_disattivato,
        stato_prenotato = 10,
        stato_prenotato_occupato,
        stato_prenotato_disattivato,
        stato_InOrdinazione = -1,
        stato_ConConto = -2,
        stato_AttesaConto = -3,
        stato_SottoTavoli = -4,
        stato_PagamentiMaggioriComanda = -5,
        stato_TavoloTroppoOccupato = -6,
        stato_CaffeAlTavolo = -7,
        stato_preordine = -8,
        stato_PortatoPreconto = -9,
        stato_HasSoloCoperti = -10,
        // The names the callers use for these values
        TAVOLO_FISSO_VUOTO = stato_libero,
        TAVOLO_APERTO = stato_occupato,
        statoOccupato = stato_occupato,
        TAVOLO_DISABLED = stato_disattivato,
        TAVOLO_ASSOCIATO_UNITO = stato_doppio,
        TAVOLO_DISABILITATO_SALA = stato_doppio_disattivato,
        TAVOLO_PRENOTATO = stato_prenotato,
        statoOccupatoComandaNonStampata = stato_InOrdinazione,
        Tavolo_StaServendo = stato_InOrdinazione,
        statoInConto = stato_ConConto,
        TAVOLO_CONTO_STAMPATO = stato_ConConto,
        TAVOLO_COMANDA_CONCLUSA = stato_AttesaConto,
        PRECONTO = stato_PortatoPreconto,
        /// <summary>
        /// These last four names in the alias block take their own values from -11 to -14 instead
        /// of repeating an earlier member, so they are separate states.
        /// </summary>
        Tavolo_Richiamato = -11,
        Tavolo_Pagato = -12,
        Tavolo_ReportVoU = -13,
        Tavolo_StaBloccato = -14
    }
    
    [Guid("BBFC50A2-6661-47FD-8365-EAC5F535E739")]
    public enum statoPony
    {
        statoPony_attivo,
        statoPony_disattivo,
        statoPony_indisponibile
    }
    
    [Guid("3B4E6BD2-0052-4A4E-A7CE-04A02523CB6D")]
    public enum tipoAnagraficaGriglia
    {
        tag_CategoriePietanze,
        tab_Pietanze,
        tab_Sale,
        tab_Tavoli,
        tab_TipologieVariazioni,
        tab_Variazioni,
        tab_Buoni,
        tab_MenuFissi,
        tab_CentriProduzione,
        tab_Stampanti,
        tab_Clienti
    }
    
    [Guid("D896BCD3-93F3-40F9-940A-01BF66C64BE7")]
    public enum tipoComanda
    {
        comanda_normale,
        comanda_asporto,
        comanda_noTavolo
    }
    
    [Guid("592009FD-5168-46CE-A620-EE6DB673B3C3")]
    public enum tipoMovimentoVariazione
    {
        /// <summary>
        /// variazione_Elimina is 0 and variazione_Modifica is 1 by implicit numbering.
        /// variazione_Nessuno is set to -1 explicitly.
        /// </summary>
        variazione_Elimina,
        variazione_Modifica,
        variazione_Nessuno = -1
    }
    
    [Guid("6EBF4E0D-27A4-4F32-AC17-E335F4FA1096")]
    public enum tipoProgramma
    {
        tipo_easyPOS,
        tipo_speedy
    }
    
    [Guid("82A24002-F1F4-49C2-8090-E0A9B1203DC7")]
    public enum tipoScontoRiga
    {
        tipoSconto_Manuale,
        tipoSconto_Fidelity
    }
    
    [Guid("E83D7885-1F70-4B60-80D5-5EB30C217B3F")]
    public enum tipoTessera
    {
        tessera_Punti,
        tessera_Importo,
        tessera_Prepagata
    }
    
}
