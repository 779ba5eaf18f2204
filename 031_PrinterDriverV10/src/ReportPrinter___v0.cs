/*
 * Declares the managed view of an existing COM interface for a printing component, so callers
 * reach it through runtime interop rather than through managed code. Each member carries a DispId
 * and the InternalCall marker, so calls are forwarded to the COM object instead of running a C#
 * body. Print routines take most arguments by reference with In and Out marshaling, so the COM
 * side can write back into the caller's variables. Configuration values are exposed as get_/set_
 * method pairs that share one DispId. Strings travel as BSTRs, while ADODB, dictionary and driver
 * objects travel as interface pointers.
 */
namespace PrinterDriverV10
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System;
    using ADODB;
    using BoxObjects;
    using System.Windows.Forms;
    using Scripting;
    using VBA;
    
    
    /// <summary>
    /// ComImport with this Guid tells the runtime that the interface already exists in COM under
    /// that identifier, so changing the Guid breaks binding to the component. With no InterfaceType
    /// attribute the interface is treated as dual, and calls can go through the vtable. The
    /// declaration order of members must therefore match the COM interface, so members should not
    /// be reordered, inserted or removed.
    /// </summary>
    [ComImport()]
    [Guid("35362284-E91E-4C8E-A10A-9878340A27E3")]
    [TypeLibType(((short)(16)))]
    [ComConversionLoss()]
    public interface ReportPrinter___v0
    {
        /// <summary>
        /// An ordinary property whose getter and setter share DispId 1073938436, so both directions
        /// reach the same COM property; unlike the setters below, its setter takes the value by
        /// value.
        /// </summary>
        [DispId(1073938436)]
        bool Pizzeria_StampaPrecontiChiusura
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1073938436)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1073938436)]
            [param: In()]
            set;
        }
        /// <summary>
        /// Setters are written as SpecialName methods because they take the value by ref, which a
        /// C# property setter cannot express. Callers must pass a variable, and that variable may
        /// be changed on return. This setter has no matching getter in the interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027075)]
        [SpecialName()]
        void set_BloccaStampaDescrizioni([In()] [Out()] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027074)]
        [SpecialName()]
        void set_descrizioniEstese([In()] [Out()] ref bool p0);
        /// <summary>
        /// Shares DispId 1745027074 with set_descrizioniEstese, so the two methods read and write
        /// one COM property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027074)]
        [SpecialName()]
        bool get_descrizioniEstese();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027073)]
        [SpecialName()]
        void set_nonStampareTotaleDocumentoNonFiscale([In()] [Out()] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027073)]
        [SpecialName()]
        bool get_nonStampareTotaleDocumentoNonFiscale();
        /// <summary>
        /// Every argument is ref with In and Out, so the COM side may rewrite NomeStampante,
        /// NumCopie, the path, the printer type and ImportoBuono; the bool return is the only other
        /// result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809349)]
        bool funStampa_BuonoSconto([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In()] [Out()] ref short NumCopie, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In()] [Out()] ref PrinterType tipoStampante, [In()] [Out()] ref double ImportoBuono);
        
        /// <summary>
        /// isDemo is the only argument passed by value. C# lets callers of a COM import omit
        /// optional ref arguments. When omitted, portaCom defaults to -1 and shellReportViewer and
        /// shellReportArguments to empty strings; tipoECR declares no default value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809350)]
        bool funStampa([In()] [Out()] ref TipoDoc tipoDocumento, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string PathShowReportViewer, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string PathReport, [In()] [Out()] ref short NumCopie, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string pathDb, [In()] [Out()] ref PrinterType tipoStampante, [In()] [Out()] ref bool ForzaPdf, [In()] [Out()] ref bool ForzaStampa, [In()] [Out()] ref int TM, [In()] [Out()] ref int BM, [In()] [Out()] ref int LM, [In()] [Out()] ref int RM, [In()] bool isDemo, [Optional()] [In()] [Out()] ref tipoECR tipoECR, [Optional()] [DefaultParameterValue((short)(-1))] [In()] [Out()] ref short portaCom, [Optional()] [DefaultParameterValue("")] [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string shellReportViewer, [Optional()] [DefaultParameterValue("")] [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string shellReportArguments);
        
        /// <summary>
        /// Returns a DevStat rather than a bool. The three header strings, the COM port, the drawer
        /// flag and the paths are all passed by ref and may come back changed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809358)]
        DevStat funStampa_Scontrino([In()] [Out()] ref short tipoPrn, [In()] [Out()] ref short portaCOM_Stampante, [In()] [Out()] ref bool isApriCassetto, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione1, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione2, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string locRigaIntestazione3, [In()] [Out()] ref short NumCopie, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string PathDbSetting, [In()] [Out()] ref PrinterType tipoStampante);
        
        /// <summary>
        /// Takes both a TipoDoc and a kEtichetteDriver by ref, alongside the label file path and
        /// the settings database path.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809359)]
        bool funStampa_Etichetta([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In()] [Out()] ref TipoDoc TipoDocumentoOrigine, [In()] [Out()] ref kEtichetteDriver TipoStampanteEtichette, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string pathFileEtichetta, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string PathDbSetting);
        
        /// <summary>
        /// Being void, this method can only hand back data through its ref arguments NCaratt,
        /// returnDescr1 and returnDescr2. descrPartenza goes in by value and is not written back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809365)]
        void TrimDescrizione([In()] [MarshalAs(UnmanagedType.BStr)] string descrPartenza, [In()] [Out()] ref int NCaratt, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string returnDescr1, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string returnDescr2);
        
        /// <summary>
        /// The ADODB.Field is marshaled by ref as a COM interface pointer, and the string result
        /// comes back as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809366)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string FormattaCampo([In()] [Out()] [MarshalAs(UnmanagedType.Interface)] ref ADODB.Field Field);
        
        /// <summary>
        /// The Recordset is passed by value as an interface pointer, so the callee cannot replace
        /// the caller's reference, though it can still act on the same recordset object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809367)]
        bool funStampaStatisticaNoWin([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In()] [Out()] ref short NumCopie, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In()] [MarshalAs(UnmanagedType.Interface)] ADODB.Recordset rs, [In()] [Out()] ref PrinterType tipoStampante);
        
        /// <summary>
        /// Only the COM port number is exchanged, by ref, and the result is a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809370)]
        bool TestaStatoStampanteFiscale([In()] [Out()] ref short ComPortStampante);
        
        /// <summary>
        /// Takes a normal printer name and type together with a fiscal printer type and its COM
        /// port, all by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809381)]
        bool funStampa_ChiusuraPizzeria([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string NomeStampante, [In()] [Out()] ref short NumCopie, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string pathParametriXml, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string pathDb, [In()] [Out()] ref PrinterType tipoStampante, [In()] [Out()] ref tipoECR TipoStampanteFiscale, [In()] [Out()] ref short portaCOM_ECR);
        /// <summary>
        /// Read-only: no setter is declared, so this interface can only read the value.
        /// </summary>
        [DispId(1745027072)]
        string pathCreazionePdf
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1745027072)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809385)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getSimboloValuta();
        
        /// <summary>
        /// MarshalAs Struct on an object return means the result arrives as a COM VARIANT and is
        /// unboxed to a managed object, so callers must check its runtime type before using it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809386)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SetMultiAzienda([In()] [Out()] ref bool isMultiAzienda, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);

        /// <summary>
        /// The LAN and serial settings below follow the get_/set_ pattern. lanMode_Port and
        /// COMmode_BaudRate are strings while COMmode_ComPort is a short, so a numeric port or rate
        /// must be converted to text before calling the string setters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027120)]
        [SpecialName()]
        bool get_isLanMode();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027120)]
        [SpecialName()]
        void set_isLanMode([In()] [Out()] ref bool p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027119)]
        [SpecialName()]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_IP();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027119)]
        [SpecialName()]
        void set_lanMode_IP([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027118)]
        [SpecialName()]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_modello();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027118)]
        [SpecialName()]
        void set_modello([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027117)]
        [SpecialName()]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_Port();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027117)]
        [SpecialName()]
        void set_lanMode_Port([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027116)]
        [SpecialName()]
        short get_COMmode_ComPort();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027116)]
        [SpecialName()]
        void set_COMmode_ComPort([In()] [Out()] ref short p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027115)]
        [SpecialName()]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_COMmode_BaudRate();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027115)]
        [SpecialName()]
        void set_COMmode_BaudRate([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// DatiTallon is a dictionary object marshaled by ref as a COM interface pointer.
        /// PrecisioneDecimale is passed here per call, separately from the PrecisioneDecimale
        /// property further down.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809432)]
        bool funStampa_Tallon([In()] [Out()] [MarshalAs(UnmanagedType.Interface)] ref Dictionary DatiTallon, [In()] [Out()] ref short NumCopie, [In()] [Out()] ref PrinterType tipoStampante, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string NomeStampanteEscPos, [In()] [Out()] ref tipoECR TipoStampanteFiscale, [In()] [Out()] ref short portaCOM_ECR, [In()] [Out()] ref short PrecisioneDecimale, [In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string NomeCassa);

        /// <summary>
        /// The format is held as a string and written through a ref setter like the other
        /// configuration values.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027161)]
        [SpecialName()]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ReportColumnStringFormat();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027161)]
        [SpecialName()]
        void set_ReportColumnStringFormat([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string p0);
        
        /// <summary>
        /// PrecisioneGiacenza and PrecisioneDecimale are separate short properties with their own
        /// DispIds, so setting one does not change the other.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027163)]
        [SpecialName()]
        short get_PrecisioneGiacenza();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027163)]
        [SpecialName()]
        void set_PrecisioneGiacenza([In()] [Out()] ref short p0);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027162)]
        [SpecialName()]
        short get_PrecisioneDecimale();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027162)]
        [SpecialName()]
        void set_PrecisioneDecimale([In()] [Out()] ref short p0);
        
        /// <summary>
        /// Hands the component a FiscalDriver interface by ref. Because both In and Out apply, the
        /// caller's variable may be replaced when the call returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809436)]
        void setRefFiscalDriver([In()] [Out()] [MarshalAs(UnmanagedType.Interface)] ref FiscalDriver ref_FiscalDriver);
    }
}
