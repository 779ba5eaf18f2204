/*
 * Declares the managed view of a COM printing component, so .NET code can call a COM object that
 * exposes these members. The runtime supplies every method body and forwards each call to that
 * object, marshaling strings as BSTRs, passing most arguments by reference, and returning the COM
 * result. Callers first set the configuration properties, such as connection mode, port, model and
 * decimal precision. They then call one of the print methods, which take a printer name, a copy
 * count and a parameter-file path.
 */
namespace PrinterDriverV10
{
    using BoxObjects;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Scripting;

    /// <summary>
    /// Casting a COM object to this interface asks it for the interface with this Guid, so the Guid
    /// must match the component's. No InterfaceType is given, so the interface defaults to dual and
    /// calls go through the vtable in declaration order. Reordering, inserting or removing members
    /// would send calls to the wrong slot.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden), ComConversionLoss, Guid("E0977A9D-BEF3-47A8-B3DE-6FC22916156A")]
    public interface ReportPrinter___v2
    {
        /// <summary>
        /// Unlike the other properties, this one is declared as a C# property. Its getter and
        /// setter share one DispId and take and return the value directly, not through a ref
        /// argument.
        /// </summary>
        [DispId(0x40030004)]
        bool Pizzeria_StampaPrecontiChiusura { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x40030004)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x40030004)] [param: In] set; }

        /// <summary>
        /// Only a setter is declared here, so managed code can write this flag but not read it
        /// back. The value goes by ref, so callers must pass a variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030003)]
        void set_BloccaStampaDescrizioni([In, Out] ref bool p0);
        /// <summary>
        /// A setter and getter with the same DispId form one COM property. SpecialName keeps the
        /// two as plain methods, so callers use set_/get_ rather than property syntax.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030002)]
        void set_descrizioniEstese([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030002)]
        bool get_descrizioniEstese();
        /// <summary>
        /// This is the same get/set pair pattern on its own DispId. The setter takes a ref bool,
        /// which the callee may change.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030001)]
        void set_nonStampareTotaleDocumentoNonFiscale([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030001)]
        bool get_nonStampareTotaleDocumentoNonFiscale();
        /// <summary>
        /// The boolean result reports the outcome of the print. Every argument is ref, so the
        /// callee may overwrite the caller's variables.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030005)]
        bool funStampa_BuonoSconto([In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In, Out] ref short NumCopie, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In, Out] ref PrinterType tipoStampante, [In, Out] ref double ImportoBuono);
        /// <summary>
        /// Only isDemo is passed by value. The last four parameters are Optional, so C# callers may
        /// omit them. Omitting them sends portaCom as -1 and both shell strings as empty strings.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030006)]
        bool funStampa([In, Out] ref TipoDoc tipoDocumento, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string PathShowReportViewer, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string PathReport, [In, Out] ref short NumCopie, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathDb, [In, Out] ref PrinterType tipoStampante, [In, Out] ref bool ForzaPdf, [In, Out] ref bool ForzaStampa, [In, Out] ref int TM, [In, Out] ref int BM, [In, Out] ref int LM, [In, Out] ref int RM, [In] bool isDemo, [In, Out, Optional] ref tipoECR tipoECR, [In, Out, Optional, DefaultParameterValue((short) -1)] ref short portaCom, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string shellReportViewer, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string shellReportArguments);
        /// <summary>
        /// This call returns a DevStat value rather than a bool. It takes the printer type both as
        /// a short and as a PrinterType, along with the three header lines.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000e)]
        DevStat funStampa_Scontrino([In, Out] ref short tipoPrn, [In, Out] ref short portaCOM_Stampante, [In, Out] ref bool isApriCassetto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione3, [In, Out] ref short NumCopie, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string PathDbSetting, [In, Out] ref PrinterType tipoStampante);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000f)]
        bool funStampa_Etichetta([In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In, Out] ref TipoDoc TipoDocumentoOrigine, [In, Out] ref kEtichetteDriver TipoStampanteEtichette, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathFileEtichetta, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string PathDbSetting);
        /// <summary>
        /// The result comes back only through returnDescr1 and returnDescr2, because the method
        /// returns void. NCaratt is passed by ref, and descrPartenza is input only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030015)]
        void TrimDescrizione([In, MarshalAs(UnmanagedType.BStr)] string descrPartenza, [In, Out] ref int NCaratt, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string returnDescr1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string returnDescr2);
        /// <summary>
        /// Passes an ADODB.Field as a COM interface pointer and returns the formatted text as a
        /// BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030016)] [return: MarshalAs(UnmanagedType.BStr)]
        string FormattaCampo([In, Out, MarshalAs(UnmanagedType.Interface)] ref ADODB.Field Field);
        /// <summary>
        /// The recordset is passed in as an interface pointer without ref, so the callee cannot
        /// replace the caller's reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030017)]
        bool funStampaStatisticaNoWin([In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In, Out] ref short NumCopie, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In, MarshalAs(UnmanagedType.Interface)] ADODB.Recordset rs, [In, Out] ref PrinterType tipoStampante);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001a)]
        bool TestaStatoStampanteFiscale([In, Out] ref short ComPortStampante);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030025)]
        bool funStampa_ChiusuraPizzeria([In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In, Out] ref short NumCopie, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathDb, [In, Out] ref PrinterType tipoStampante, [In, Out] ref tipoECR TipoStampanteFiscale, [In, Out] ref short portaCOM_ECR);
        /// <summary>
        /// Only a getter is declared, so this path can be read but not set through this interface.
        /// </summary>
        [DispId(0x68030000)]
        string pathCreazionePdf { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030000)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030029)] [return: MarshalAs(UnmanagedType.BStr)]
        string getSimboloValuta();
        /// <summary>
        /// The return is marshaled as a VARIANT and arrives as object. Callers must check its
        /// runtime type before using it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002a)] [return: MarshalAs(UnmanagedType.Struct)]
        object SetMultiAzienda([In, Out] ref bool isMultiAzienda, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);
        /// <summary>
        /// Connection settings start here: LAN mode with IP and port, model, and COM port with baud
        /// rate. The port number in LAN mode is a string, while the COM port is a short.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030030)]
        bool get_isLanMode();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030030)]
        void set_isLanMode([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803002f)] [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_IP();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803002f)]
        void set_lanMode_IP([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803002e)] [return: MarshalAs(UnmanagedType.BStr)]
        string get_modello();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803002e)]
        void set_modello([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803002d)] [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_Port();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803002d)]
        void set_lanMode_Port([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803002c)]
        short get_COMmode_ComPort();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803002c)]
        void set_COMmode_ComPort([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803002b)] [return: MarshalAs(UnmanagedType.BStr)]
        string get_COMmode_BaudRate();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803002b)]
        void set_COMmode_BaudRate([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// Receives its data as a Scripting.Dictionary interface. The other arguments, including
        /// decimal precision and the register name, are passed by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030058)]
        bool funStampa_Tallon([In, Out, MarshalAs(UnmanagedType.Interface)] ref Dictionary DatiTallon, [In, Out] ref short NumCopie, [In, Out] ref PrinterType tipoStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeStampanteEscPos, [In, Out] ref tipoECR TipoStampanteFiscale, [In, Out] ref short portaCOM_ECR, [In, Out] ref short PrecisioneDecimale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeCassa);
        /// <summary>
        /// This get/set pair holds a string format for report columns, sent and returned as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030059)] [return: MarshalAs(UnmanagedType.BStr)]
        string get_ReportColumnStringFormat();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030059)]
        void set_ReportColumnStringFormat([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// Two precision settings, each a short exposed as a get/set pair on its own DispId.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803005b)]
        short get_PrecisioneGiacenza();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803005b)]
        void set_PrecisioneGiacenza([In, Out] ref short p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803005a)]
        short get_PrecisioneDecimale();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803005a)]
        void set_PrecisioneDecimale([In, Out] ref short p0);
        /// <summary>
        /// Hands the component a FiscalDriver interface by ref, so the component can keep the
        /// reference or replace it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003005c)]
        void setRefFiscalDriver([In, Out, MarshalAs(UnmanagedType.Interface)] ref FiscalDriver ref_FiscalDriver);
    }
}
