/*
 * Exposes a COM fiscal-printer driver object to .NET code as one imported interface with no
 * managed implementation. Each member is marked InternalCall, so the runtime sends every call
 * through its COM wrapper to the native member with the same slot and DispId. Most parameters are
 * [In, Out] ref, which lets the driver write values back into the caller's variables after the
 * call. Strings cross as BSTRs, object results as VARIANTs and Array arguments as SAFEARRAYs.
 * Property accessors are declared as get_/set_ method pairs that share one DispId, and the member
 * order has to match the driver's type library.
 */
namespace PrinterDriverV10
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport ties the interface to this IID, and with no InterfaceType attribute the runtime
    /// treats it as dual, so calls go through the vtable in declaration order. Inserting, removing
    /// or reordering members shifts every later slot and sends calls to the wrong native method.
    /// The TypeLibType value 0x10 is TypeLibTypeFlags.FHidden and does not change how calls are
    /// dispatched.
    /// </summary>
    [ComImport, Guid("29252FE1-B71C-4784-9328-77B62E4ECCA9"), TypeLibType((short) 0x10)]
    public interface FiscalDriver___v0
    {
        /// <summary>
        /// The getter and setter share DispId 0x68030001, so IDispatch sees them as one property.
        /// The setter's [param: In] passes the value one way, unlike the ref-based set_ methods
        /// further down.
        /// </summary>
        [DispId(0x68030001)]
        PrinterDriverV10.tipoECR TipoStampanteFiscale { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030001)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030001)] [param: In] set; }

        /// <summary>
        /// SpecialName and the get_ prefix mark this as a property accessor, but because it takes
        /// two arguments there is no C# property for it and callers invoke it as a method. Both
        /// arrays cross as SAFEARRAYs in both directions, and the callee may hand back different
        /// arrays, so read them from the caller's variables after the call. The return value comes
        /// back as a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030000)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_ListOfFiscalDriver([In, Out] ref Array idFiscal, [In, Out] ref Array DescrFiscal);

        /// <summary>
        /// The two doubles are [In] only and are never copied back, while the short port argument
        /// is in/out and can be overwritten by the driver. The bool result is converted from a
        /// VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)]
        bool StampaFiscaleTrendNumero([In] double varNrPartenza, [In] double varNrArrivo, [In, Out] ref short ComPortStampante);

        /// <summary>
        /// Unlike the overload at 18, the range bounds here are shorts, so they are limited to
        /// -32768..32767, and a date goes in as BSTR text rather than a typed date.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)]
        bool StampaFiscaleTrendNumeroEx([In, MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In] short varNrPartenza, [In] short varNrArrivo, [In, Out] ref short ComPortStampante);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)]
        bool SbloccoStampaFiscale([In, Out] ref short ComPortStampante);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030005)]
        bool SbloccoStampaNonFiscale();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030006)]
        bool StampaFiscaleTrendData([In, MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In, MarshalAs(UnmanagedType.BStr)] string varDataArrivo, [In, Out] ref short ComPortStampante);

        /// <summary>
        /// Returns the resChiusura enum by value instead of a bool or a DevStat.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030007)]
        resChiusura ChiusuraFiscaleCassa([In, Out] ref short ComPortStampante);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030008)]
        bool TestaStatoStampanteFiscale([In, Out] ref short ComPortStampante);

        /// <summary>
        /// Results can come back through the two ref shorts, so pass variables and read them after
        /// the call; the VARIANT return is a separate value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030009)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetNumCaratteri([In, Out] ref short NumCaratteriFiscale, [In, Out] ref short NumCaratteriNonFiscale);

        /// <summary>
        /// Ten positional in/out arguments, nine strings and two shorts. Each string is marshaled
        /// to a BSTR and, on return, a new string is assigned to the caller's variable, so a null
        /// in or out becomes a null BSTR or null string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000A)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato([In, Out] ref short NumeroCaratteri, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia1Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia2Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia3Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [In, Out] ref short PrecDecimale);

        /// <summary>
        /// Because the interface is ComImport, C# lets callers drop the ref keyword and leave out
        /// this optional argument; the compiler then passes a temporary holding the metadata
        /// default "".
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000B)]
        BoxObjects.DevStat InizializzaScontrino([In, Out] ref bool NonPagato, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000C)]
        BoxObjects.DevStat ApriTransazioneFiscale([In, Out] ref short ComPortStampante);

        /// <summary>
        /// This optional string has no DefaultParameterValue, unlike the same-named parameter at
        /// 47, so an omitted argument does not get "" from metadata.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000D)]
        BoxObjects.DevStat ApriTransazioneNonFiscale([In, Out] ref short ComPortStampante, [In, Out, Optional, MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000E)]
        BoxObjects.DevStat ChiusuraTransazioneNonFiscale();

        /// <summary>
        /// Optional with default "", so the call can be made with no arguments at all.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000F)]
        BoxObjects.DevStat ChiusuraTransazioneFiscale([In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string Micrelec_File);

        /// <summary>
        /// Takes no arguments and returns a plain int, with no DevStat or VARIANT wrapping.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030010)]
        int OperazioneUltimoScontrinoStampato();

        /// <summary>
        /// The barcode text goes by ref as a BSTR, and the result comes back as a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030011)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcode([In, Out, MarshalAs(UnmanagedType.BStr)] ref string BC);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030012)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcodeNonFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string BC);

        /// <summary>
        /// The amount crosses as a VT_R8 double, so it is binary floating point, and the bool flag
        /// is marshaled as VARIANT_BOOL. The five parameters here are, in the same order and types,
        /// the first five of the Ext and Ext2 variants below.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030013)]
        BoxObjects.DevStat OperazioneVendita([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030014)]
        BoxObjects.DevStat OperazioneBonifico([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale);

        /// <summary>
        /// Adds an int and two doubles after the five base parameters of 73. COM matches arguments
        /// by position, so the order has to stay exactly as declared.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030015)]
        BoxObjects.DevStat OperazioneVenditaExt2([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030016)]
        BoxObjects.DevStat OperazioneBonificoExt2([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario);

        /// <summary>
        /// Sits between 73 and 79: the five base parameters plus only the int idReparto.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030017)]
        BoxObjects.DevStat OperazioneVenditaExt([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030018)]
        BoxObjects.DevStat OperazioneBonificoExt([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto);

        /// <summary>
        /// Sends one command string by ref; the driver may rewrite it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030019)]
        BoxObjects.DevStat InviaComandiParticolari([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Comando);

        /// <summary>
        /// The discount amount and percentage cross as BSTR text, not numbers, so marshaling does
        /// no numeric conversion or formatting on them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001A)]
        BoxObjects.DevStat OperazioneSconto([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale);

        /// <summary>
        /// Same as 94 plus a TipoSconto enum by ref, which is marshaled as its underlying integer
        /// value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001B)]
        BoxObjects.DevStat OperazioneScontoExt([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001C)]
        BoxObjects.DevStat OperazioneScontoTotale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001D)]
        BoxObjects.DevStat OperazioneScontoTotaleExt([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato);

        /// <summary>
        /// Takes only the in/out bool flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001E)]
        BoxObjects.DevStat OperazioneSubTotale([In, Out] ref bool OperazioneNonFiscale);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001F)]
        BoxObjects.DevStat OperazioneNonPagato([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale);

        /// <summary>
        /// DateTime by ref is marshaled as a COM DATE, an OLE Automation double, in both
        /// directions, and the int receipt number is in/out as well.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030020)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrino([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030021)]
        BoxObjects.DevStat OperazionePagamento([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale);

        /// <summary>
        /// Adds a currency string and a double exchange value to the three parameters of 115.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030022)]
        BoxObjects.DevStat OperazionePagamentoValuta([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio);

        /// <summary>
        /// Adds a description BSTR between the payment id and the bool flag; apart from that it is
        /// 118's parameter list in the same order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030023)]
        BoxObjects.DevStat OperazionePagamentoExtended([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, [In, Out] ref bool OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio);

        /// <summary>
        /// The two optional decimals go as COM CURRENCY, a 64-bit fixed point with four decimal
        /// places, so extra decimals are rounded and values beyond its range fail to convert. Their
        /// DecimalConstant(0, 128, 0, 0, 1) default works out as scale 0, sign byte 128 (negative)
        /// and low word 1, which gives -1 when a caller leaves them out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030024)]
        BoxObjects.DevStat OperazioneDisplay([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo3, [In, Out, Optional, MarshalAs(UnmanagedType.Currency), DecimalConstant(0, 128, 0u, 0u, 1u)] ref decimal TotaleScontrino, [In, Out, Optional, MarshalAs(UnmanagedType.Currency), DecimalConstant(0, 128, 0u, 0u, 1u)] ref decimal TotaleResto);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030025)]
        BoxObjects.DevStat OperazioneAnnulloScontrino();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030026)]
        BoxObjects.DevStat OperazioneChiusuraFiscale([In, Out] ref bool OperazioneNonFiscale);

        /// <summary>
        /// Here the DevStat is an in/out argument rather than the return value, and the two bool
        /// flags can be set by the callee; the VARIANT result is separate from both.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030027)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object TestErroreOlivetti([In, Out] ref BoxObjects.DevStat rsfis, [In, Out] ref bool ErroreStampante, [In, Out] ref bool CartaQuasiEsaurita);

        /// <summary>
        /// Takes no arguments and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030028)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object CloseFiscalDriver();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030029)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object RipristinaAnomaliaCarta([In, Out] ref short ComPortStampante);

        /// <summary>
        /// Takes only the in/out port short and returns a DevStat, the same shape as 148, 151 and
        /// 154.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002A)]
        BoxObjects.DevStat ApriCassetto([In, Out] ref short ComPortStampante);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002B)]
        BoxObjects.DevStat RistampaUltimaTransazione([In, Out] ref short ComPortStampante);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002C)]
        BoxObjects.DevStat ApriCassettoManualeConTestConnessione([In, Out] ref short ComPortStampante);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002D)]
        BoxObjects.DevStat ApriCassettoManuale([In, Out] ref short ComPortStampante);

        /// <summary>
        /// Both font shorts are optional with default 1, so a caller passing only the three strings
        /// gets width 1 and height 1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002E)]
        BoxObjects.DevStat ScriviRigaNonFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFont, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFont);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002F)]
        BoxObjects.DevStat ScriviRigaNonFiscaleNAccr([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);

        /// <summary>
        /// One text line plus two optional shorts that default to 1; 166 has the same shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030030)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030031)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscaleFondo([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);

        /// <summary>
        /// A short line index comes before the text, then the same two optional shorts that default
        /// to 1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030032)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscalePromo([In, Out] ref short riga, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string testo, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030033)]
        BoxObjects.DevStat SetDataOraPrinter([In, Out] ref short ComPortStampante);

        /// <summary>
        /// In the C# literal "C.F.\\P.IVA: " the \\ is one backslash, so an omitted prefix argument
        /// sends that text with a single backslash. The font shorts default to 1, as at 157.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030037)]
        BoxObjects.DevStat ScriviCodiceFiscalePartitaIva([In, Out, MarshalAs(UnmanagedType.BStr)] ref string CF_PIVA, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100, [In, Out, Optional, DefaultParameterValue("C.F.\\P.IVA: "), MarshalAs(UnmanagedType.BStr)] ref string prefissoCFPIVA);

        /// <summary>
        /// A bool and a BSTR go in and can be rewritten; the result comes back as a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030038)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SetMultiAzienda([In, Out] ref bool isMultiAzienda, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);

        /// <summary>
        /// These accessors are methods, not a C# property, because the setter at 185 takes its
        /// value by ref, which a C# property setter cannot do. Both share DispId 0x6803003D so COM
        /// treats them as one property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003D)]
        bool get_isLanMode();

        /// <summary>
        /// Call as set_isLanMode(ref v); the driver can write back into v.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003D)]
        void set_isLanMode([In, Out] ref bool p0);

        /// <summary>
        /// The string accessor pairs from here to 213 each share one DispId per pair and use BSTRs
        /// in both directions.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003C)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_IP();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003C)]
        void set_lanMode_IP([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003B)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_modello();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003B)]
        void set_modello([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003A)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_Port();

        /// <summary>
        /// The value is text, so numeric-looking input is not checked or converted by marshaling.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003A)]
        void set_lanMode_Port([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030039)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_COMmode_BaudRate();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030039)]
        void set_COMmode_BaudRate([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// Returns a BSTR; the port short is in/out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030041)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getStatoStampanteFiscale([In, Out] ref short ComPortStampante);

        /// <summary>
        /// The PLUForSend argument is passed as a COM interface pointer by ref, so the callee may
        /// replace the caller's reference. The trailing bool is in/out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030042)]
        bool SendPLU([In, Out] ref short ComPortStampante, [In, Out, MarshalAs(UnmanagedType.Interface)] ref PLUForSend my_PluForSend, [In, Out] ref bool cancelPreviousPLU);

        /// <summary>
        /// The file path crosses as a BSTR, and the bool is in/out like the port.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030043)]
        bool GetVenditeFromECR([In, Out] ref short ComPortStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathFileVendite, [In, Out] ref bool isEseguiChiusuraFiscale);

        /// <summary>
        /// Adds a seventh argument, a double total, after the six parameters of 121 in the same
        /// order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030044)]
        BoxObjects.DevStat OperazionePagamentoExtended2([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, [In, Out] ref bool OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio, [In, Out] ref double TotaleTransazione);

        /// <summary>
        /// An interface-typed property whose get and set share DispId 0x4003004C; the setter passes
        /// the interface pointer one way, as the [param: In] shows.
        /// </summary>
        [DispId(0x4003004C)]
        Due_AxonManager.AxonManager axnPrinter { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x4003004C)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x4003004C)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// Like isLanMode, the port is exposed as a get_/set_ pair because the setter at 235 takes
        /// a ref short.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030045)]
        short get_COMmode_ComPort();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030045)]
        void set_COMmode_ComPort([In, Out] ref short p0);

        /// <summary>
        /// Adds a bool after the four parameters of 103.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030047)]
        BoxObjects.DevStat OperazioneScontoTotaleExt2([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato, [In, Out] ref bool isOmaggio);

        /// <summary>
        /// Adds a double total to 109's three parameters; 244 does the same for 112's five.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030048)]
        BoxObjects.DevStat OperazioneNonPagatoExt([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref double TotaleTransazione);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030049)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoExt([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino, [In, Out] ref double TotaleTransazione);

        /// <summary>
        /// Takes no arguments and returns a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003004D)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getListOfModelsByTipoECR();

        /// <summary>
        /// The document number is a short, -32768..32767, and the date is marshaled as a COM DATE,
        /// both in/out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003004F)]
        bool RistampaFatturaDaGDFE([In, Out] ref short ComPortStampante, [In, Out] ref short numeroDocumento, [In, Out] ref DateTime dataDocumento);

        /// <summary>
        /// An Array in the second position takes the place of 43's three separate top strings. It
        /// crosses as a SAFEARRAY whose element type comes from the runtime array passed, and the
        /// remaining parameters follow 43's order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030051)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato_Ext([In, Out] ref short NumeroCaratteri, [In, Out] ref Array vetRigheCortesia, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [In, Out] ref short PrecDecimale);

        /// <summary>
        /// The same pattern as 229, with its own DispId 0x40030059.
        /// </summary>
        [DispId(0x40030059)]
        CustomDLLManager.CustomKube_Scontrino CustomManager { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x40030059)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x40030059)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// TotaliDelGiorno goes as an interface pointer by ref, so the callee may swap it, and the
        /// BSTR can come back rewritten.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030055)]
        bool getTotaliDelGiorno([In, Out] ref short ComPORT, [In, Out, MarshalAs(UnmanagedType.Interface)] ref TotaliDelGiorno TotaliGiornalieri, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string descrEsito);

        /// <summary>
        /// Adds a ninth BSTR to 79's parameters. The name differs from the one at 267, but COM
        /// binds by position, so the names matter only to C# named arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030057)]
        BoxObjects.DevStat OperazioneVenditaCodIvaExtra([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string codiceIvaExtra);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030058)]
        BoxObjects.DevStat OperazioneBonificoCodIvaExtra([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string codIvaExtra);

        /// <summary>
        /// Adds a prefix BSTR after 97's four parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003005A)]
        BoxObjects.DevStat OperazioneScontoAddPrefix([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sPrefix);

        /// <summary>
        /// The description is optional with default "", whereas 276 declares the same-named
        /// parameter as required.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003005C)]
        BoxObjects.DevStat OperazioneNonPagatoConDescrizione([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003005D)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoConDescrizione([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);

        /// <summary>
        /// Both the kRapportoX enum and the result string are in/out, and the result is a
        /// resChiusura enum.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030061)]
        resChiusura StampaRapportoX([In, Out] ref short ComPortStampante, [In, Out] ref kRapportoX tipoRapporto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strEsito);

        /// <summary>
        /// The array is marshaled as a SAFEARRAY of VT_RECORD, and the runtime converts each
        /// element to and from a TotaliPerReparto value type. The short beside it is in/out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030065)]
        bool getTotaliPerReparto([In, Out] ref short ComPORT, [In, Out, MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(TotaliPerReparto))] ref Array retTotali, [In, Out] ref short NumLetture);

        /// <summary>
        /// Declares the same TotaliPerReparto record subtype as 282, so elements are converted to
        /// and from that type. Only the count parameter's name differs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030066)]
        bool getTotaliPerIncasso([In, Out] ref short ComPORT, [In, Out, MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(TotaliPerReparto))] ref Array retTotali, [In, Out] ref short retNumLetture);
    }
}
