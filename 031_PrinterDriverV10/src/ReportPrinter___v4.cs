/*
 * Describes a COM report printing component to .NET so that managed code can call it. It declares
 * two enumerations that travel as integers, a fixed-layout struct for totals per department, and
 * an imported interface whose members forward to the COM object. Most printing entry points take
 * their arguments by reference with In and Out marshaling, so the component can write values back
 * into the caller's variables. Settings appear as get_ and set_ method pairs that share one DispId
 * each, which late-bound callers see as a single property. The Guids, DispIds, parameter types and
 * member order here must match the component's own definitions.
 */
using System;
using System.Runtime.InteropServices;
using ADODB;
using BoxObjects;

namespace PrinterDriverV10
{
    /// <summary>
    /// Values are positional, so k_ScontoPERC is 0 and k_ScontoVal is 1. Swapping or inserting
    /// members changes the number the component receives.
    /// </summary>
    [Guid("D19BF98A-52FC-4CFA-BBEC-4A40A6C7CEBF")]
    public enum TipoSconto
    {
        k_ScontoPERC,
        k_ScontoVal
    }

    /// <summary>
    /// Members without an explicit value count up from 0, so kMovimenti is 0, kFattureCl is 4 and
    /// kDistintaBase is 32, while KListePrelievo is fixed at 999. Inserting a member before
    /// kDistintaBase shifts every later number, so the component would be asked for a different
    /// document type.
    /// </summary>
    [Guid("9458A829-F53D-4378-B753-61D7347478F6")]
    public enum TipoDoc
    {
        kMovimenti,
        kOrdiniCliente,
        kOrdiniFornitore,
        kDdt,
        kFattureCl,
        kFattureforn,
        kScadenziariocl,
        kScadenziarioForn,
        kPreventivo,
        kScontrini,
        kEstrattoconto,
        KStatistica1,
        KStatistica2,
        KStatistica3,
        kFax,
        kCommessa,
        kRicevuta,
        kPrecontoDocumento,
        kChiusuraPizzeria,
        kSospesoCliente,
        kRDA,
        kElencoPrenotazioniPizzeria,
        kStatistichePrt100,
        kPreconti,
        kCarteLavoro,
        kCollo,
        kMenuGiorno,
        kPermuta,
        kSospesoClienteStampaScontrino,
        kGestioneServizi,
        kSospesoClienteStampaPreconto,
        kOrdineProduzione,
        kDistintaBase,
        KListePrelievo = 999
    }

    /// <summary>
    /// Pack = 4 caps alignment at four bytes. idReparto takes bytes 0 and 1, two padding bytes
    /// follow, Importo starts at offset 4, and the struct is 12 bytes in all. The native side must
    /// read the same layout.
    /// </summary>
    [Guid("4B5F9C13-92BD-4E98-A24E-2128543B9F1A")]
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct TotaliPerReparto
    {
        public short idReparto;
        public double Importo;
    }

    /// <summary>
    /// With no InterfaceType attribute the runtime treats this interface as dual. Besides the
    /// DispIds, the order of the members defines the vtable slots, so reordering, inserting or
    /// removing a member sends early-bound calls to the wrong method.
    /// </summary>
    [ComImport, Guid("0B764709-7F2A-41B8-A4BB-96209423FA17"), ComConversionLoss, TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface ReportPrinter___v4
    {
        /// <summary>
        /// This is declared as a C# property rather than a get_/set_ pair, but both accessors carry
        /// the same DispId, just like the pairs below.
        /// </summary>
        [DispId(1073938436)]
        bool Pizzeria_StampaPrecontiChiusura { [DispId(1073938436)] get; [DispId(1073938436)] [param: In] set; }
        [DispId(1745027075)]
        void set_BloccaStampaDescrizioni([In, Out] ref bool p0);
        [DispId(1745027074)]
        void set_descrizioniEstese([In, Out] ref bool p0);
        [DispId(1745027074)]
        bool get_descrizioniEstese();
        [DispId(1745027073)]
        void set_nonStampareTotaleDocumentoNonFiscale([In, Out] ref bool p0);
        [DispId(1745027073)]
        bool get_nonStampareTotaleDocumentoNonFiscale();
        [DispId(1610809349)]
        bool funStampa_BuonoSconto([In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In, Out] ref short NumCopie, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In, Out] ref PrinterType tipoStampante, [In, Out] ref double ImportoBuono);
        /// <summary>
        /// Every argument except isDemo is passed by reference, so the component can change the
        /// caller's copies, including tipoDocumento and the paths. The last four arguments are
        /// optional. An omitted portaCom arrives as -1.
        /// </summary>
        [DispId(1610809350)]
        bool funStampa([In, Out] ref TipoDoc tipoDocumento, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string PathShowReportViewer, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string PathReport, [In, Out] ref short NumCopie, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathDb, [In, Out] ref PrinterType tipoStampante, [In, Out] ref bool ForzaPdf, [In, Out] ref bool ForzaStampa, [In, Out] ref int TM, [In, Out] ref int BM, [In, Out] ref int LM, [In, Out] ref int RM, [In] bool isDemo, [In, Out, Optional] ref tipoECR tipoECR, [In, Out, Optional, DefaultParameterValue((short)(-1))] ref short portaCom, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string shellReportViewer, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string shellReportArguments);
        /// <summary>
        /// This method returns a DevStat value instead of a bool, so the caller reads the outcome
        /// from that type rather than from true or false.
        /// </summary>
        [DispId(1610809358)]
        DevStat funStampa_Scontrino([In, Out] ref short tipoPrn, [In, Out] ref short portaCOM_Stampante, [In, Out] ref bool isApriCassetto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione3, [In, Out] ref short NumCopie, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string PathDbSetting, [In, Out] ref PrinterType tipoStampante);
        [DispId(1610809359)]
        bool funStampa_Etichetta([In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In, Out] ref TipoDoc TipoDocumentoOrigine, [In, Out] ref kEtichetteDriver TipoStampanteEtichette, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathFileEtichetta, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string PathDbSetting);
        /// <summary>
        /// The method returns nothing. Its results come back through returnDescr1 and returnDescr2,
        /// while descrPartenza is passed in by value and is not written back.
        /// </summary>
        [DispId(1610809365)]
        void TrimDescrizione([In, MarshalAs(UnmanagedType.BStr)] string descrPartenza, [In, Out] ref int NCaratt, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string returnDescr1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string returnDescr2);
        /// <summary>
        /// Takes an ADODB Field as a COM interface reference and returns the text as a BSTR, which
        /// arrives as a managed string.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1610809366)]
        string FormattaCampo([In, Out, MarshalAs(UnmanagedType.Interface)] ref Field Field);
        /// <summary>
        /// Unlike the other parameters, the Recordset is passed in only, so the component cannot
        /// replace the caller's reference with another object.
        /// </summary>
        [DispId(1610809367)]
        bool funStampaStatisticaNoWin([In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In, Out] ref short NumCopie, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In, MarshalAs(UnmanagedType.Interface)] Recordset rs, [In, Out] ref PrinterType tipoStampante);
        [DispId(1610809370)]
        bool TestaStatoStampanteFiscale([In, Out] ref short ComPortStampante);
        [DispId(1610809381)]
        bool funStampa_ChiusuraPizzeria([In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In, Out] ref short NumCopie, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathDb, [In, Out] ref PrinterType tipoStampante, [In, Out] ref tipoECR TipoStampanteFiscale, [In, Out] ref short portaCOM_ECR);
        /// <summary>
        /// Only a getter is declared, so managed code can read this path through the interface but
        /// cannot assign it.
        /// </summary>
        [DispId(1745027072)]
        string pathCreazionePdf { [DispId(1745027072)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1610809385)]
        string getSimboloValuta();
        /// <summary>
        /// UnmanagedType.Struct on an object return means a VARIANT. The result arrives as whatever
        /// managed type that VARIANT maps to, so the caller must check or cast it.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(1610809386)]
        object SetMultiAzienda([In, Out] ref bool isMultiAzienda, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);
        [DispId(1745027120)]
        bool get_isLanMode();
        [DispId(1745027120)]
        void set_isLanMode([In, Out] ref bool p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1745027119)]
        string get_lanMode_IP();
        [DispId(1745027119)]
        void set_lanMode_IP([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1745027118)]
        string get_modello();
        [DispId(1745027118)]
        void set_modello([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1745027117)]
        string get_lanMode_Port();
        [DispId(1745027117)]
        void set_lanMode_Port([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// The port number crosses as a short, while COMmode_BaudRate and lanMode_Port cross as
        /// strings. Callers must convert to the type each accessor declares.
        /// </summary>
        [DispId(1745027116)]
        short get_COMmode_ComPort();
        [DispId(1745027116)]
        void set_COMmode_ComPort([In, Out] ref short p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1745027115)]
        string get_COMmode_BaudRate();
        [DispId(1745027115)]
        void set_COMmode_BaudRate([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// The data arrives as a single Scripting.Dictionary interface rather than as separate
        /// arguments. PrecisioneDecimale is passed here explicitly, independent of the
        /// PrecisioneDecimale property below.
        /// </summary>
        [DispId(1610809432)]
        bool funStampa_Tallon([In, Out, MarshalAs(UnmanagedType.Interface)] ref Scripting.Dictionary DatiTallon, [In, Out] ref short NumCopie, [In, Out] ref PrinterType tipoStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeStampanteEscPos, [In, Out] ref tipoECR TipoStampanteFiscale, [In, Out] ref short portaCOM_ECR, [In, Out] ref short PrecisioneDecimale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeCassa);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1745027161)]
        string get_ReportColumnStringFormat();
        [DispId(1745027161)]
        void set_ReportColumnStringFormat([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(1745027163)]
        short get_PrecisioneGiacenza();
        [DispId(1745027163)]
        void set_PrecisioneGiacenza([In, Out] ref short p0);
        [DispId(1745027162)]
        short get_PrecisioneDecimale();
        [DispId(1745027162)]
        void set_PrecisioneDecimale([In, Out] ref short p0);
        /// <summary>
        /// The FiscalDriver reference is passed in and out, so after the call the caller's variable
        /// may hold a different object.
        /// </summary>
        [DispId(1610809436)]
        void setRefFiscalDriver([In, Out, MarshalAs(UnmanagedType.Interface)] ref FiscalDriver ref_FiscalDriver);
    }
}
