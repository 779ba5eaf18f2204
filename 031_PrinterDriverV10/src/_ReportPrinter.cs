/*
 * Declares the dual COM interface through which .NET code drives a report and receipt printing
 * component. Each call crosses into COM, either through the vtable or through IDispatch using the
 * DispId shown. Properties travel through get_/set_ pairs that share one DispId. Most print
 * arguments are ref with [In][Out], so the component may write back into the caller's variables.
 * Because the interface is ComImport and dual, its method order fixes the vtable slots and must
 * match the registered type library.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PrinterDriverV10;

/// <summary>
/// FDual allows both vtable binding and IDispatch binding. ComConversionLoss marks that some type
/// information could not be carried into this metadata. The Guid is the identifier used when the
/// object is queried for this interface.
/// </summary>
[ComImport]
[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[ComConversionLoss]
[Guid("9CB0CC3E-0F1C-497F-9211-E400FDADE5D3")]
public interface _ReportPrinter
{
    /// <summary>
    /// SpecialName on a set_/get_ pair with the same DispId 1745027074 makes them the put and get
    /// sides of one COM property; the setter takes its value by ref.
    /// </summary>
    [SpecialName]
    [DispId(1745027074)]
    void set_descrizioniEstese([In][Out] ref bool p0);

    [SpecialName]
    [DispId(1745027074)]
    bool get_descrizioniEstese();

    [SpecialName]
    [DispId(1745027073)]
    void set_nonStampareTotaleDocumentoNonFiscale([In][Out] ref bool p0);

    [SpecialName]
    [DispId(1745027073)]
    bool get_nonStampareTotaleDocumentoNonFiscale();

    /// <summary>
    /// Every argument is ref with [In][Out], so values such as NumCopie may come back changed after
    /// the call.
    /// </summary>
    [DispId(1610809349)]
    bool funStampa_BuonoSconto([In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In][Out] ref short NumCopie, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In][Out] ref PrinterType tipoStampante, [In][Out] ref double ImportoBuono);

    /// <summary>
    /// isDemo is the only argument marked [In] alone, so it is never written back. Callers may omit
    /// the last four arguments; portaCom then defaults to -1, and the two shell strings take their
    /// DefaultParameterValue.
    /// </summary>
    [DispId(1610809350)]
    bool funStampa([In][Out] ref TipoDoc tipoDocumento, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string PathShowReportViewer, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string PathReport, [In][Out] ref short NumCopie, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathDb, [In][Out] ref PrinterType tipoStampante, [In][Out] ref bool ForzaPdf, [In][Out] ref bool ForzaStampa, [In][Out] ref int TM, [In][Out] ref int BM, [In][Out] ref int LM, [In][Out] ref int RM, [In] bool isDemo, [In][Out][Optional] ref tipoECR tipoECR, [In][Out][Optional][DefaultParameterValue((short)(-1))] ref short portaCom, [In][Out][Optional][MarshalAs(UnmanagedType.BStr)][DefaultParameterValue("")] ref string shellReportViewer, [In][Out][Optional][MarshalAs(UnmanagedType.BStr)][DefaultParameterValue("")] ref string shellReportArguments);

    /// <summary>
    /// Unlike the other print methods, this one returns a BoxObjects.DevStat value instead of bool.
    /// </summary>
    [DispId(1610809358)]
    BoxObjects.DevStat funStampa_Scontrino([In][Out] ref short tipoPrn, [In][Out] ref short portaCOM_Stampante, [In][Out] ref bool isApriCassetto, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione1, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione2, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione3, [In][Out] ref short NumCopie, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string PathDbSetting, [In][Out] ref PrinterType tipoStampante);

    [DispId(1610809359)]
    bool funStampa_Etichetta([In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In][Out] ref TipoDoc TipoDocumentoOrigine, [In][Out] ref kEtichetteDriver TipoStampanteEtichette, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathFileEtichetta, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string PathDbSetting);

    /// <summary>
    /// Nothing is returned directly: the results come back through returnDescr1 and returnDescr2.
    /// descrPartenza is input only, while NCaratt is passed by ref.
    /// </summary>
    [DispId(1610809365)]
    void TrimDescrizione([In][MarshalAs(UnmanagedType.BStr)] string descrPartenza, [In][Out] ref int NCaratt, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string returnDescr1, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string returnDescr2);

    /// <summary>
    /// The ADODB.Field is passed by ref as a COM interface pointer, and the returned string is
    /// marshaled from a BSTR.
    /// </summary>
    [return: MarshalAs(UnmanagedType.BStr)]
    [DispId(1610809366)]
    string FormattaCampo([In][Out][MarshalAs(UnmanagedType.Interface)] ref ADODB.Field Field);

    [DispId(1610809367)]
    bool funStampaStatisticaNoWin([In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In][Out] ref short NumCopie, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In][MarshalAs(UnmanagedType.Interface)] ADODB.Recordset rs, [In][Out] ref PrinterType tipoStampante);

    [DispId(1610809370)]
    bool TestaStatoStampanteFiscale([In][Out] ref short ComPortStampante);

    [DispId(1610809381)]
    bool funStampa_ChiusuraPizzeria([In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In][Out] ref short NumCopie, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathDb, [In][Out] ref PrinterType tipoStampante, [In][Out] ref tipoECR TipoStampanteFiscale, [In][Out] ref short portaCOM_ECR);

    [return: MarshalAs(UnmanagedType.BStr)]
    [DispId(1610809385)]
    string getSimboloValuta();

    /// <summary>
    /// The object result is marshaled as a VARIANT (UnmanagedType.Struct), so its runtime type
    /// depends on what the component stores in it.
    /// </summary>
    [return: MarshalAs(UnmanagedType.Struct)]
    [DispId(1610809386)]
    object SetMultiAzienda([In][Out] ref bool isMultiAzienda, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);

    /// <summary>
    /// Here the getter is declared before the setter, unlike the pairs above; declaration order
    /// fixes the vtable slots, so keep it as it is.
    /// </summary>
    [SpecialName]
    [DispId(1745027120)]
    bool get_isLanMode();

    [SpecialName]
    [DispId(1745027120)]
    void set_isLanMode([In][Out] ref bool p0);

    [SpecialName]
    [DispId(1745027119)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string get_lanMode_IP();

    [SpecialName]
    [DispId(1745027119)]
    void set_lanMode_IP([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

    [SpecialName]
    [DispId(1745027118)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string get_modello();

    [SpecialName]
    [DispId(1745027118)]
    void set_modello([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

    [SpecialName]
    [DispId(1745027117)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string get_lanMode_Port();

    [SpecialName]
    [DispId(1745027117)]
    void set_lanMode_Port([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

    [SpecialName]
    [DispId(1745027116)]
    short get_COMmode_ComPort();

    [SpecialName]
    [DispId(1745027116)]
    void set_COMmode_ComPort([In][Out] ref short p0);

    [SpecialName]
    [DispId(1745027115)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string get_COMmode_BaudRate();

    [SpecialName]
    [DispId(1745027115)]
    void set_COMmode_BaudRate([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

    /// <summary>
    /// DatiTallon is passed by ref as a Scripting.Dictionary interface pointer, so the component
    /// can replace the caller's reference on return.
    /// </summary>
    [DispId(1610809432)]
    bool funStampa_Tallon([In][Out][MarshalAs(UnmanagedType.Interface)] ref Scripting.Dictionary DatiTallon, [In][Out] ref short NumCopie, [In][Out] ref PrinterType tipoStampante, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeStampanteEscPos, [In][Out] ref tipoECR TipoStampanteFiscale, [In][Out] ref short portaCOM_ECR, [In][Out] ref short PrecisioneDecimale, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeCassa);

    [SpecialName]
    [DispId(1745027161)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string get_ReportColumnStringFormat();

    [SpecialName]
    [DispId(1745027161)]
    void set_ReportColumnStringFormat([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

    [SpecialName]
    [DispId(1745027163)]
    short get_PrecisioneGiacenza();

    [SpecialName]
    [DispId(1745027163)]
    void set_PrecisioneGiacenza([In][Out] ref short p0);

    [SpecialName]
    [DispId(1745027162)]
    short get_PrecisioneDecimale();

    [SpecialName]
    [DispId(1745027162)]
    void set_PrecisioneDecimale([In][Out] ref short p0);

    [DispId(1610809436)]
    void setRefFiscalDriver([In][Out][MarshalAs(UnmanagedType.Interface)] ref FiscalDriver ref_FiscalDriver);
}
