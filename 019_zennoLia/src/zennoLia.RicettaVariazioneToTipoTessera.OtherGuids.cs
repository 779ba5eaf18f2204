/*
 * Declares COM-visible data shapes shared with unmanaged callers: two sequential structs, one for
 * a recipe change line and one for a copy-printer target, plus enums whose explicit integer values
 * cross the interop boundary. Each type carries a fixed Guid for COM binding. The structs embed
 * enums that marshal as 4-byte integers. Field order, packing and enum numbers form the contract,
 * so reordering or renumbering any of them breaks callers built against this layout.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.InteropServices;
    
    [Guid("366879B2-C360-4F0C-A96D-C2938EAA4F84")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct ricettaVariazione
    {

        public int idArticolo;

        /// <summary>
        /// BStr fields travel as COM BSTR pointers, so a null string marshals as a null pointer
        /// rather than an empty BSTR.
        /// </summary>
        [MarshalAs(UnmanagedType.BStr)]
        public string descrizioneArticolo;

        [MarshalAs(UnmanagedType.BStr)]
        public string DescrizioneBreve;

        [MarshalAs(UnmanagedType.BStr)]
        public string codiceArticolo;

        public double qtaVariazione;

        public double qtaVariazioneFormato1;

        public double qtaVariazioneFormato2;

        public double qtaVariazioneFormato3;

        public double qtaVariazioneFormato4;

        [MarshalAs(UnmanagedType.BStr)]
        public string um;

        /// <summary>
        /// A default-initialized struct holds 0 here, which is variazione_Elimina, so callers must
        /// set this field explicitly.
        /// </summary>
        public tipoMovimentoVariazione tipoMovimento;
    }

    [Guid("40828273-11AE-45E0-9D9A-469D27555785")]
    public enum rigaComanda_tipoComposizione
    {

        /// <summary>
        /// -1 stays outside the real compositions, which keeps them contiguous from 0 to 3.
        /// </summary>
        rigaComposizione_NessunaComposizione = -1,

        rigaComposizione_MezzaMezza = 0,

        rigaComposizione_MezzaDueQuarti = 1,

        rigaComposizione_QuattroQuarti = 2,

        rigaComposizione_TreTerzi = 3,
    }

    [Guid("C49F24CB-EDB9-49CA-9DC8-F9E353C4CFCB")]
    public enum risultatoStampaComanda
    {

        /// <summary>
        /// -1 marks a print still running, so 0 is the only success value and positive codes report
        /// printer conditions.
        /// </summary>
        rs_StampaInCorso = -1,

        rs_StampaOk = 0,

        rs_CoperchioStampanteAlzato = 1,

        rs_CartaEsaurita = 2,

        rs_CartaQuasiEsaurita = 3,

        rs_StampanteNonAttiva = 4,
    }

    [Guid("F49ED526-A303-4187-A144-3826D7DCFDAE")]
    public enum skinTipoSW
    {

        /// <summary>
        /// Values come in pairs spaced by tens (1-2, 11-12, 21-22), so a new member must pick an
        /// unused number rather than the next integer.
        /// </summary>
        skinTipoSW_Due = 1,

        skinTipoSW_Genio = 2,

        skinTipoSW_Easypos = 11,

        skinTipoSW_Gusto = 12,

        skinTipoSW_Speedy = 21,

        skinTipoSW_Pronto = 22,
    }

    [Guid("2B291380-10F1-4C42-B46F-FCBB0C3A3772")]
    public enum sqlString_POS
    {

        SQL_getElencoClienti = 0,

        SQL_getDettaglioBuonoPasto = 1,

        SQL_getDettaglioPietanza = 2,

        SQL_getDettaglioTavolo = 3,

        SQL_getDettaglioVariazione = 4,

        SQL_getElencoPietanze = 5,

        SQL_getElencoSale = 6,

        SQL_getElencoVariazioni = 7,

        SQL_getElencoComandeAsporto = 8,

        SQL_getElencoZoneConsegna = 9,

        SQL_getElencoPony = 10,

        SQL_getElencoTavoliConPreorder = 11,

        SQL_getDettaglioComandaPreoderByIdTavolo = 12,
    }

    [Guid("1DB972C1-383E-4935-8BA7-5A555EA0CC4C")]
    [StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct stampanteCopiaComanda
    {

        [MarshalAs(UnmanagedType.BStr)]
        public string nomeStampanteCopia;

        public prn_tipoStampante tipoStampanteCopia;

        [MarshalAs(UnmanagedType.BStr)]
        public string ipStampanteCopia;

        [MarshalAs(UnmanagedType.BStr)]
        public string portaStampanteCopia;
    }

    [Guid("9D2DDE5D-7436-4F36-B316-05DEEF72CD00")]
    public enum statiTavolo
    {

        /// <summary>
        /// Positive states form triples, 1-3, 4-6 and 10-12, each with a base, occupied and
        /// deactivated form, so occupied is base+1 and deactivated base+2 (4 gives 5 and 6).
        /// </summary>
        stato_libero = 1,

        stato_occupato = 2,

        stato_disattivato = 3,

        stato_doppio = 4,

        stato_doppio_occupato = 5,

        stato_doppio_disattivato = 6,

        stato_prenotato = 10,

        stato_prenotato_occupato = 11,

        stato_prenotato_disattivato = 12,

        /// <summary>
        /// Negative values from -1 to -9 are a separate set, numbered downward.
        /// </summary>
        stato_InOrdinazione = -1,

        stato_ConConto = -2,

        stato_AttesaConto = -3,

        stato_SottoTavoli = -4,

        stato_PagamentiMaggioriComanda = -5,

        stato_TavoloTroppoOccupato = -6,

        stato_CaffeAlTavolo = -7,

        stato_preordine = -8,

        stato_PortatoPreconto = -9,
    }

    [Guid("BD7E5C98-47A2-40FD-99FC-686DA121315C")]
    public enum statoPony
    {

        statoPony_attivo = 0,

        statoPony_disattivo = 1,

        statoPony_indisponibile = 2,
    }

    [Guid("7B116300-3FD0-432C-89DF-3647658D8A18")]
    public enum tipoAnagraficaGriglia
    {

        tag_CategoriePietanze = 0,

        tab_Pietanze = 1,

        tab_Sale = 2,

        tab_Tavoli = 3,

        tab_TipologieVariazioni = 4,

        tab_Variazioni = 5,

        tab_Buoni = 6,

        tab_MenuFissi = 7,

        tab_CentriProduzione = 8,

        tab_Stampanti = 9,

        tab_Clienti = 10,
    }

    [Guid("412C6452-B7F2-4279-B18B-E17407AE95C2")]
    public enum tipoComanda
    {

        comanda_normale = 0,

        comanda_asporto = 1,

        comanda_noTavolo = 2,
    }

    [Guid("3236A055-F574-41CF-85CC-76F1C29ADD69")]
    public enum tipoMovimentoVariazione
    {

        variazione_Elimina = 0,

        variazione_Modifica = 1,

        /// <summary>
        /// Declared last but valued -1, so 0 still maps to variazione_Elimina.
        /// </summary>
        variazione_Nessuno = -1,
    }

    [Guid("3AC1A2A5-A109-4E37-B510-CAB329ACF45D")]
    public enum tipoProgramma
    {

        tipo_easyPOS = 0,

        tipo_speedy = 1,
    }

    [Guid("58782021-7810-4E9A-91AF-BBA777DBAAA6")]
    public enum tipoScontoRiga
    {

        tipoSconto_Manuale = 0,

        tipoSconto_Fidelity = 1,
    }

    [Guid("5BE78026-E1B1-4A04-87DA-A0AE5B085BC9")]
    public enum tipoTessera
    {

        tessera_Punti = 0,

        tessera_Importo = 1,

        tessera_Prepagata = 2,
    }
}
