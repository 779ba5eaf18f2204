/*
 * Declares a managed view of a COM interface, identified by the GUID on the interface. No member
 * has a managed body: each is marked InternalCall with runtime code type, so the runtime forwards
 * every call to the unmanaged object behind the interface. Most arguments go by ref with In and
 * Out, so the callee can change them and the caller's variables hold the new values after the
 * call. Properties appear either as a C# property or as explicit get_ and set_ methods marked
 * SpecialName, where a getter and a setter sharing one DispId form a single property. Any shared
 * state or required call order lives in the implementing COM object, not here.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using PrinterDriverV10;
namespace PrinterDriverV10
{
    /// <summary>
    /// ComImport with this Guid binds the interface to the COM interface with that ID. Member order
    /// here fixes the slots the runtime calls through, so inserting, removing or reordering members
    /// shifts every later slot and sends calls to the wrong method.
    /// </summary>
    [ComImport, Guid("5F83C07A-E2AF-44C7-BAE6-E048D113BBED"), TypeLibType(TypeLibTypeFlags.FHidden), ComConversionLoss]
    public interface ReportPrinter___v3
    {
        /// <summary>
        /// Getter and setter repeat the property's DispId so late-bound callers see one property;
        /// the setter's In attribute makes the value travel one way only.
        /// </summary>
        [DispId(1073938436)]
        bool Pizzeria_StampaPrecontiChiusura
        {
            [DispId(1073938436)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [DispId(1073938436)]
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// Only a setter exists for this DispId, so the value can be written but not read back
        /// through this interface; because it goes by ref, the callee may also rewrite the caller's
        /// bool.
        /// </summary>
        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        void set_BloccaStampaDescrizioni([In][Out] ref bool p0);

        /// <summary>
        /// Pairs with get_descrizioniEstese below through the shared DispId to form one read-write
        /// property; unlike the C# property above, the setter takes its value by ref.
        /// </summary>
        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        void set_descrizioniEstese([In][Out] ref bool p0);

        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        bool get_descrizioniEstese();

        /// <summary>
        /// Same pattern as descrizioniEstese: this setter and the getter below share a DispId and
        /// act as one property.
        /// </summary>
        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        void set_nonStampareTotaleDocumentoNonFiscale([In][Out] ref bool p0);

        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        bool get_nonStampareTotaleDocumentoNonFiscale();

        /// <summary>
        /// Every argument is by ref and both strings travel as BSTR, so callers must pass
        /// assignable variables rather than literals.
        /// </summary>
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool funStampa_BuonoSconto([In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In][Out] ref short NumCopie, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In][Out] ref PrinterType tipoStampante, [In][Out] ref double ImportoBuono);

        /// <summary>
        /// The last four parameters are Optional, so a C# caller may omit them; portaCom then goes
        /// out as -1 and both shell strings as empty strings, while tipoECR has no
        /// DefaultParameterValue here. isDemo is the only by-value argument, so it alone is never
        /// written back to the caller.
        /// </summary>
        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool funStampa([In][Out] ref TipoDoc tipoDocumento, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string PathShowReportViewer, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string PathReport, [In][Out] ref short NumCopie, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathDb, [In][Out] ref PrinterType tipoStampante, [In][Out] ref bool ForzaPdf, [In][Out] ref bool ForzaStampa, [In][Out] ref int TM, [In][Out] ref int BM, [In][Out] ref int LM, [In][Out] ref int RM, [In] bool isDemo, [In][Out][Optional] ref tipoECR tipoECR, [In][Out][Optional][DefaultParameterValue((short)-1)] ref short portaCom, [In][Out][Optional][DefaultParameterValue("")][MarshalAs(UnmanagedType.BStr)] ref string shellReportViewer, [In][Out][Optional][DefaultParameterValue("")][MarshalAs(UnmanagedType.BStr)] ref string shellReportArguments);

        /// <summary>
        /// Unlike the bool-returning calls, this one returns a BoxObjects.DevStat; all eleven of
        /// its arguments go by ref.
        /// </summary>
        [DispId(1610809358)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat funStampa_Scontrino([In][Out] ref short tipoPrn, [In][Out] ref short portaCOM_Stampante, [In][Out] ref bool isApriCassetto, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione1, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione2, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione3, [In][Out] ref short NumCopie, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string PathDbSetting, [In][Out] ref PrinterType tipoStampante);

        /// <summary>
        /// All six arguments are by ref, with the three paths and the printer name marshaled as
        /// BSTR.
        /// </summary>
        [DispId(1610809359)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool funStampa_Etichetta([In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In][Out] ref TipoDoc TipoDocumentoOrigine, [In][Out] ref kEtichetteDriver TipoStampanteEtichette, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathFileEtichetta, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string PathDbSetting);

        /// <summary>
        /// Declared void, so any result can only come back through the ref parameters NCaratt,
        /// returnDescr1 and returnDescr2; descrPartenza goes in by value and is never copied back.
        /// </summary>
        [DispId(1610809365)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void TrimDescrizione([In][MarshalAs(UnmanagedType.BStr)] string descrPartenza, [In][Out] ref int NCaratt, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string returnDescr1, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string returnDescr2);

        /// <summary>
        /// The ADODB.Field goes by ref as an interface pointer, so the callee may replace the
        /// caller's reference; the BSTR result arrives as a managed string.
        /// </summary>
        [DispId(1610809366)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string FormattaCampo([In][Out][MarshalAs(UnmanagedType.Interface)] ref ADODB.Field Field);

        /// <summary>
        /// The recordset goes in by value as an interface pointer, so the callee works on the same
        /// ADODB.Recordset object but cannot swap the caller's reference, unlike the by-ref
        /// arguments around it.
        /// </summary>
        [DispId(1610809367)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool funStampaStatisticaNoWin([In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In][Out] ref short NumCopie, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In][MarshalAs(UnmanagedType.Interface)] ADODB.Recordset rs, [In][Out] ref PrinterType tipoStampante);

        /// <summary>
        /// Takes the port number by ref, so the caller's short may differ after the call.
        /// </summary>
        [DispId(1610809370)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool TestaStatoStampanteFiscale([In][Out] ref short ComPortStampante);

        /// <summary>
        /// All seven arguments are by ref, including the tipoECR value and portaCOM_ECR.
        /// </summary>
        [DispId(1610809381)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool funStampa_ChiusuraPizzeria([In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In][Out] ref short NumCopie, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathDb, [In][Out] ref PrinterType tipoStampante, [In][Out] ref tipoECR TipoStampanteFiscale, [In][Out] ref short portaCOM_ECR);

        /// <summary>
        /// Read-only: only a getter is declared, returning a BSTR.
        /// </summary>
        [DispId(1745027072)]
        string pathCreazionePdf
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027072)]
            get;
        }

        /// <summary>
        /// Takes no arguments and returns a BSTR marshaled to a managed string.
        /// </summary>
        [DispId(1610809385)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getSimboloValuta();

        /// <summary>
        /// The result is marshaled as a VARIANT through UnmanagedType.Struct on object, so the
        /// caller receives whatever type the COM side stores in it and should check before casting.
        /// </summary>
        [DispId(1610809386)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SetMultiAzienda([In][Out] ref bool isMultiAzienda, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);

        /// <summary>
        /// The get_ and set_ pairs from here on share one pattern: getter and setter carry the same
        /// DispId, the getter returns the value, and the setter takes it by ref, with string values
        /// as BSTR.
        /// </summary>
        [DispId(1745027120)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        bool get_isLanMode();

        [DispId(1745027120)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        void set_isLanMode([In][Out] ref bool p0);

        /// <summary>
        /// The IP address is exchanged as a string in both directions.
        /// </summary>
        [DispId(1745027119)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_IP();

        [DispId(1745027119)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        void set_lanMode_IP([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        [DispId(1745027118)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_modello();

        [DispId(1745027118)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        void set_modello([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// lanMode_Port is typed as a string, not a number, so callers pass the port as text.
        /// </summary>
        [DispId(1745027117)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_Port();

        [DispId(1745027117)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        void set_lanMode_Port([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// COMmode_ComPort is a short while COMmode_BaudRate below is a string, so the baud rate is
        /// set as text.
        /// </summary>
        [DispId(1745027116)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        short get_COMmode_ComPort();

        [DispId(1745027116)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        void set_COMmode_ComPort([In][Out] ref short p0);

        [DispId(1745027115)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_COMmode_BaudRate();

        [DispId(1745027115)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        void set_COMmode_BaudRate([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// DatiTallon is a Scripting.Dictionary passed by ref as an interface pointer; the other
        /// seven arguments also go by ref, and PrecisioneDecimale here is a plain argument of its
        /// own.
        /// </summary>
        [DispId(1610809432)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool funStampa_Tallon([In][Out][MarshalAs(UnmanagedType.Interface)] ref Scripting.Dictionary DatiTallon, [In][Out] ref short NumCopie, [In][Out] ref PrinterType tipoStampante, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeStampanteEscPos, [In][Out] ref tipoECR TipoStampanteFiscale, [In][Out] ref short portaCOM_ECR, [In][Out] ref short PrecisioneDecimale, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeCassa);

        /// <summary>
        /// ReportColumnStringFormat is a read-write string property built from this getter and the
        /// setter below.
        /// </summary>
        [DispId(1745027161)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ReportColumnStringFormat();

        [DispId(1745027161)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        void set_ReportColumnStringFormat([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// PrecisioneGiacenza and PrecisioneDecimale below are both short read-write properties
        /// with adjacent DispIds, each as a getter and a by-ref setter.
        /// </summary>
        [DispId(1745027163)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        short get_PrecisioneGiacenza();

        [DispId(1745027163)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        void set_PrecisioneGiacenza([In][Out] ref short p0);

        [DispId(1745027162)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        short get_PrecisioneDecimale();

        [DispId(1745027162)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        void set_PrecisioneDecimale([In][Out] ref short p0);

        /// <summary>
        /// Passes a FiscalDriver interface pointer by ref, so the callee may replace the caller's
        /// reference; no matching getter is declared in this interface.
        /// </summary>
        [DispId(1610809436)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void setRefFiscalDriver([In][Out][MarshalAs(UnmanagedType.Interface)] ref FiscalDriver ref_FiscalDriver);
    }

}
