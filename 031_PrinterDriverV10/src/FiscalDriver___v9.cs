/*
 * Declares a COM interface that is imported by its IID, so no member has a managed body. Every
 * call goes to whatever unmanaged object the caller obtained and cast to this type. Early-bound
 * calls use vtable slots in declaration order, and late-bound calls use each member's DispId, so
 * both the order and the DispIds must match the component's type library. Most parameters are [In,
 * Out] by ref, so the component may overwrite any argument it is given, including the port number
 * and strings. Settings are exposed as get_/set_ accessor pairs, and many operations return a
 * BoxObjects.DevStat value.
 */
namespace PrinterDriverV10
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the IID the runtime asks for through QueryInterface when an object is cast to
    /// this interface; if it differs from the component's IID the cast fails with
    /// InvalidCastException. Because this is a ComImport interface, reordering, inserting or
    /// deleting members shifts the vtable slots of everything after them.
    /// </summary>
    [Guid("439FE19E-6889-4996-9FB1-4895237EDCF1"), TypeLibType((short) 0x10), ComImport]
    public interface FiscalDriver___v9
    {
        /// <summary>
        /// Getter and setter share one DispId, as COM property-get and property-put do, and the
        /// value crosses as the tipoECR enum's underlying integer.
        /// </summary>
        [DispId(0x68030001)]
        tipoECR TipoStampanteFiscale { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030001)] get; [param: In][MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030001)] set; }

        /// <summary>
        /// Get-only indexer that COM sees under the name ListOfFiscalDriver. Both arrays are [In,
        /// Out], so element changes made by the component are copied back into the caller's arrays.
        /// The result is a VARIANT returned as object, so the caller has to test and cast it.
        /// </summary>
        [DispId(0x68030000), IndexerName("ListOfFiscalDriver")]
        object this[[In, Out] Array idFiscal, [In, Out] Array DescrFiscal] { [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030000)] get; }

        /// <summary>
        /// The range bounds travel as double here, while the Ex variant below takes them as short.
        /// The port is by ref and may hold a different value after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)]
        bool StampaFiscaleTrendNumero([In] double varNrPartenza, [In] double varNrArrivo, [In, Out] ref short ComPortStampante);
        /// <summary>
        /// The range is short here, so values above 32767 can't be passed as they are: an unchecked
        /// cast of 40000 to short gives -25536. The start date is a BSTR string, not a DateTime, so
        /// its format must be one the component reads.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)]
        bool StampaFiscaleTrendNumeroEx([In, MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In] short varNrPartenza, [In] short varNrArrivo, [In, Out] ref short ComPortStampante);
        /// <summary>
        /// Returns bool rather than DevStat, so a failure arrives only as false with no detail. The
        /// port argument may be rewritten.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)]
        bool SbloccoStampaFiscale([In, Out] ref short ComPortStampante);
        [DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall)]
        bool SbloccoStampaNonFiscale();
        /// <summary>
        /// Both dates cross as BSTR strings, unlike RistampaFatturaDaGDFE below, whose date is a
        /// DateTime marshaled as an OLE DATE.
        /// </summary>
        [DispId(0x60030006), MethodImpl(MethodImplOptions.InternalCall)]
        bool StampaFiscaleTrendData([In, MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In, MarshalAs(UnmanagedType.BStr)] string varDataArrivo, [In, Out] ref short ComPortStampante);
        /// <summary>
        /// Returns the resChiusura enum, which StampaRapportoX also returns, so results from both
        /// calls can be compared against the same values.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030007)]
        resChiusura ChiusuraFiscaleCassa([In, Out] ref short ComPortStampante);
        [DispId(0x60030008), MethodImpl(MethodImplOptions.InternalCall)]
        bool TestaStatoStampanteFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Both counts are [In, Out] by ref, so the component can report back through them. The
        /// VARIANT return arrives as object.
        /// </summary>
        [DispId(0x60030009), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetNumCaratteri([In, Out] ref short NumCaratteriFiscale, [In, Out] ref short NumCaratteriNonFiscale);
        /// <summary>
        /// Takes three top and three bottom strings separately. ImpostaFormato_Ext replaces just
        /// the three top strings with one array and keeps the remaining arguments in the same
        /// order. Every string is by ref, so text may come back altered.
        /// </summary>
        [DispId(0x6003000a), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato([In, Out] ref short NumeroCaratteri, [MarshalAs(UnmanagedType.BStr), In, Out] ref string RigaCortesia1Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia2Top, [MarshalAs(UnmanagedType.BStr), In, Out] ref string RigaCortesia3Top, [MarshalAs(UnmanagedType.BStr), In, Out] ref string RigaIntestNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [In, Out] ref short PrecDecimale);
        /// <summary>
        /// The printer name is optional with an empty-string default. C# lets callers omit it, and
        /// even pass other ref arguments without the ref keyword, only because this is a COM
        /// interface.
        /// </summary>
        [DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat InizializzaScontrino([In, Out] ref bool NonPagato, [Optional, DefaultParameterValue(""), In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);
        [DispId(0x6003000c), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ApriTransazioneFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// The name is optional here too but, unlike in InizializzaScontrino, carries no
        /// DefaultParameterValue.
        /// </summary>
        [DispId(0x6003000d), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ApriTransazioneNonFiscale([In, Out] ref short ComPortStampante, [Optional, In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000e)]
        BoxObjects.DevStat ChiusuraTransazioneNonFiscale();
        [DispId(0x6003000f), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ChiusuraTransazioneFiscale([In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string Micrelec_File);
        /// <summary>
        /// Returns a plain int rather than a DevStat or bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030010)]
        int OperazioneUltimoScontrinoStampato();
        /// <summary>
        /// Barcode text is by ref. The fiscal and non-fiscal barcode calls have identical
        /// signatures and are told apart only by DispId and vtable slot.
        /// </summary>
        [DispId(0x60030011), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcode([In, Out, MarshalAs(UnmanagedType.BStr)] ref string BC);
        [DispId(0x60030012), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcodeNonFiscale([MarshalAs(UnmanagedType.BStr), In, Out] ref string BC);
        /// <summary>
        /// Five-argument shape shared with OperazioneBonifico: amount, second description, rate as
        /// a string, description, non-fiscal flag. The Ext variants append idReparto, the Ext2
        /// variants then add qta and varUnitario, and the CodIvaExtra variants add one more string.
        /// Each addition goes after the existing arguments.
        /// </summary>
        [DispId(0x60030013), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneVendita([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030014)]
        BoxObjects.DevStat OperazioneBonifico([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr), In, Out] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// vartotale, qta and varUnitario are all doubles, so amounts such as 0.1 are not exact in
        /// binary. For example, 3 * 0.1 evaluates to 0.30000000000000004 in C# before anything is
        /// sent.
        /// </summary>
        [DispId(0x60030015), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneVenditaExt2([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario);
        [DispId(0x60030016), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneBonificoExt2([In, Out] ref double vartotale, [MarshalAs(UnmanagedType.BStr), In, Out] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr), In, Out] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030017)]
        BoxObjects.DevStat OperazioneVenditaExt([In, Out] ref double vartotale, [MarshalAs(UnmanagedType.BStr), In, Out] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr), In, Out] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr), In, Out] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto);
        [DispId(0x60030018), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneBonificoExt([In, Out] ref double vartotale, [MarshalAs(UnmanagedType.BStr), In, Out] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr), In, Out] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto);
        /// <summary>
        /// Passes a raw command string by ref; the component may write a different string back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030019)]
        BoxObjects.DevStat InviaComandiParticolari([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Comando);
        /// <summary>
        /// Amount and percentage both travel as strings, not numbers, so their formatting and
        /// decimal separator are set by the caller. The Ext form adds a TipoSconto enum by ref.
        /// </summary>
        [DispId(0x6003001a), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneSconto([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr), In, Out] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001b)]
        BoxObjects.DevStat OperazioneScontoExt([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr), In, Out] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato);
        [DispId(0x6003001c), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneScontoTotale([MarshalAs(UnmanagedType.BStr), In, Out] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr), In, Out] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003001d)]
        BoxObjects.DevStat OperazioneScontoTotaleExt([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr), In, Out] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato);
        [DispId(0x6003001e), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneSubTotale([In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Amount as double and payment-type id as a string, followed by the same non-fiscal flag
        /// the sale calls take.
        /// </summary>
        [DispId(0x6003001f), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagato([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// DataScontrino is a by-ref DateTime marshaled as an OLE DATE, a double counting days.
        /// Only dates that DATE can hold convert, and the component may write a new date back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030020)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrino([In, Out] ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr), In, Out] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino);
        [DispId(0x60030021), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazionePagamento([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Valuta and Cambio follow the three shared arguments. OperazionePagamentoExtended inserts
        /// DescrizionePagamento before OperazioneNonFiscale, so the argument order differs between
        /// the two even where the names repeat.
        /// </summary>
        [DispId(0x60030022), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazionePagamentoValuta([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio);
        [DispId(0x60030023), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazionePagamentoExtended([In, Out] ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr), In, Out] ref string idTipoPagamentoCassa, [MarshalAs(UnmanagedType.BStr), In, Out] ref string DescrizionePagamento, [In, Out] ref bool OperazioneNonFiscale, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Valuta, [In, Out] ref double Cambio);
        /// <summary>
        /// Both totals are optional decimals marshaled as COM Currency, an integer scaled by 10000.
        /// Only four decimal places survive, and values beyond about ±922 trillion cannot convert.
        /// Their defaults are written with DecimalConstant because a decimal cannot be an ordinary
        /// attribute argument.
        /// </summary>
        [DispId(0x60030024), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneDisplay([MarshalAs(UnmanagedType.BStr), In, Out] ref string Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo2, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Testo3, [Optional, MarshalAs(UnmanagedType.Currency), In, Out, DecimalConstant(0, 128, 0u, 0u, 1u)] ref decimal TotaleScontrino, [Optional, MarshalAs(UnmanagedType.Currency), In, Out, DecimalConstant(0, 128, 0u, 0u, 1u)] ref decimal TotaleResto);
        [DispId(0x60030025), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneAnnulloScontrino();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030026)]
        BoxObjects.DevStat OperazioneChiusuraFiscale([In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// The DevStat is passed by ref and both flags are [In, Out], so the component can rewrite
        /// the status the caller hands in as well as report through the two bools.
        /// </summary>
        [DispId(0x60030027), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object TestErroreOlivetti([In, Out] ref BoxObjects.DevStat rsfis, [In, Out] ref bool ErroreStampante, [In, Out] ref bool CartaQuasiEsaurita);
        /// <summary>
        /// Takes nothing and returns a VARIANT as object, so the caller decides how to read the
        /// result.
        /// </summary>
        [DispId(0x60030028), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object CloseFiscalDriver();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030029)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object RipristinaAnomaliaCarta([In, Out] ref short ComPortStampante);
        [DispId(0x6003002a), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ApriCassetto([In, Out] ref short ComPortStampante);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002b)]
        BoxObjects.DevStat RistampaUltimaTransazione([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Shares its signature with ApriCassettoManuale below; the two differ only in DispId and
        /// vtable slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002c)]
        BoxObjects.DevStat ApriCassettoManualeConTestConnessione([In, Out] ref short ComPortStampante);
        [DispId(0x6003002d), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ApriCassettoManuale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Both font sizes default to 1 when omitted. Every font-size pair in this interface uses
        /// the same default of 1.
        /// </summary>
        [DispId(0x6003002e), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviRigaNonFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Testo2, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Prezzo, [Optional, DefaultParameterValue((short) 1), In, Out] ref short LarghezzaFont, [Optional, DefaultParameterValue((short) 1), In, Out] ref short AltezzaFont);
        /// <summary>
        /// Same argument layout as ScriviRigaNonFiscale, with the font parameters renamed but the
        /// same defaults.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002f)]
        BoxObjects.DevStat ScriviRigaNonFiscaleNAccr([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo2, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Prezzo, [Optional, DefaultParameterValue((short) 1), In, Out] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);
        /// <summary>
        /// Takes a single text line plus the optional font sizes. The Fondo variant below has the
        /// identical shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030030)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [Optional, DefaultParameterValue((short) 1), In, Out] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);
        [DispId(0x60030031), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscaleFondo([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [Optional, DefaultParameterValue((short) 1), In, Out] ref short AltezzaFontPrt100);
        /// <summary>
        /// The by-ref short riga comes before the text, unlike the other descriptive-line calls,
        /// which start with the text.
        /// </summary>
        [DispId(0x60030032), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscalePromo([In, Out] ref short riga, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string testo, [Optional, DefaultParameterValue((short) 1), In, Out] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030033)]
        BoxObjects.DevStat SetDataOraPrinter([In, Out] ref short ComPortStampante);
        /// <summary>
        /// The prefix defaults to the C# literal "C.F.\\P.IVA: ", which holds a single backslash in
        /// the actual string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030037)]
        BoxObjects.DevStat ScriviCodiceFiscalePartitaIva([In, Out, MarshalAs(UnmanagedType.BStr)] ref string CF_PIVA, [Optional, DefaultParameterValue((short) 1), In, Out] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100, [In, Out, Optional, DefaultParameterValue("C.F.\\P.IVA: "), MarshalAs(UnmanagedType.BStr)] ref string prefissoCFPIVA);
        /// <summary>
        /// Both the flag and the database name are by ref, and the result comes back as a VARIANT
        /// object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030038)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SetMultiAzienda([In, Out] ref bool isMultiAzienda, [MarshalAs(UnmanagedType.BStr), In, Out] ref string NomeDbAzienda);

        /// <summary>
        /// Declared as SpecialName methods sharing one DispId rather than as a C# property, since a
        /// C# property setter cannot take its value by ref. Callers write get_isLanMode() and
        /// set_isLanMode(ref v), and they need a variable, not a literal, for the setter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803003d), SpecialName]
        bool get_isLanMode();
        [DispId(0x6803003d), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_isLanMode([In, Out] ref bool p0);

        /// <summary>
        /// The address is held as a BSTR string and uses the same accessor-pair pattern as
        /// isLanMode.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003c)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_IP();
        [SpecialName, DispId(0x6803003c), MethodImpl(MethodImplOptions.InternalCall)]
        void set_lanMode_IP([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// Model name accessor pair; like the others, the setter takes its string by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803003b), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_modello();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803003b)]
        void set_modello([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// The port is a string here, while COMmode_ComPort below is a short. The baud-rate pair
        /// also uses strings.
        /// </summary>
        [DispId(0x6803003a), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_Port();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803003a), SpecialName]
        void set_lanMode_Port([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

        [DispId(0x68030039), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_COMmode_BaudRate();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030039)]
        void set_COMmode_BaudRate([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// Returns a BSTR string rather than a bool or DevStat, and takes the port by ref like the
        /// other status calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030041)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getStatoStampanteFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// PLUForSend crosses as an interface pointer by ref, so the component can hand back a
        /// different object in its place. cancelPreviousPLU is also by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030042)]
        bool SendPLU([In, Out] ref short ComPortStampante, [In, Out, MarshalAs(UnmanagedType.Interface)] ref PLUForSend my_PluForSend, [In, Out] ref bool cancelPreviousPLU);
        /// <summary>
        /// The file path is a by-ref BSTR and the closure flag a by-ref bool; only a bool comes
        /// back as the result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030043)]
        bool GetVenditeFromECR([In, Out] ref short ComPortStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathFileVendite, [In, Out] ref bool isEseguiChiusuraFiscale);
        /// <summary>
        /// Same arguments as OperazionePagamentoExtended, with TotaleTransazione appended at the
        /// end.
        /// </summary>
        [DispId(0x60030044), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazionePagamentoExtended2([In, Out] ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr), In, Out] ref string idTipoPagamentoCassa, [MarshalAs(UnmanagedType.BStr), In, Out] ref string DescrizionePagamento, [In, Out] ref bool OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio, [In, Out] ref double TotaleTransazione);

        /// <summary>
        /// Interface-typed property: both get and set pass an AxonManager COM interface pointer,
        /// not a copy of an object.
        /// </summary>
        [DispId(0x4003004c)]
        Due_AxonManager.AxonManager axnPrinter { [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x4003004c)] get; [param: In, MarshalAs(UnmanagedType.Interface)][MethodImpl(MethodImplOptions.InternalCall), DispId(0x4003004c)]
        set; }

        /// <summary>
        /// Unlike the string-valued accessor pairs above, the COM port is a short.
        /// </summary>
        [SpecialName, DispId(0x68030045), MethodImpl(MethodImplOptions.InternalCall)]
        short get_COMmode_ComPort();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030045), SpecialName]
        void set_COMmode_ComPort([In, Out] ref short p0);

        /// <summary>
        /// Adds isOmaggio after the TipoSconto argument that OperazioneScontoTotaleExt ends with.
        /// </summary>
        [DispId(0x60030047), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneScontoTotaleExt2([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato, [In, Out] ref bool isOmaggio);
        /// <summary>
        /// The Ext forms of the non-paid calls append TotaleTransazione after their existing
        /// arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030048)]
        BoxObjects.DevStat OperazioneNonPagatoExt([In, Out] ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr), In, Out] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref double TotaleTransazione);
        [DispId(0x60030049), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoExt([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino, [In, Out] ref double TotaleTransazione);
        /// <summary>
        /// Returns the whole list as one BSTR string, not as an array.
        /// </summary>
        [DispId(0x6003004d), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getListOfModelsByTipoECR();
        /// <summary>
        /// numeroDocumento is a short, so it holds at most 32767, and dataDocumento is a DateTime
        /// marshaled as an OLE DATE.
        /// </summary>
        [DispId(0x6003004f), MethodImpl(MethodImplOptions.InternalCall)]
        bool RistampaFatturaDaGDFE([In, Out] ref short ComPortStampante, [In, Out] ref short numeroDocumento, [In, Out] ref DateTime dataDocumento);

        /// <summary>
        /// vetRigheCortesia is an Array passed by ref, so the component can replace the whole
        /// array, not just its elements. This declaration does not fix its element type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030051)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato_Ext([In, Out] ref short NumeroCaratteri, [In, Out] ref Array vetRigheCortesia, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [MarshalAs(UnmanagedType.BStr), In, Out] ref string rigaChiusNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [MarshalAs(UnmanagedType.BStr), In, Out] ref string rigaCortesia2Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [In, Out] ref short PrecDecimale);
        /// <summary>
        /// Interface-typed property like axnPrinter, carrying a CustomKube_Scontrino COM interface
        /// pointer in both directions.
        /// </summary>
        [DispId(0x40030059)]
        CustomDLLManager.CustomKube_Scontrino CustomManager { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x40030059)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get; [param: In, MarshalAs(UnmanagedType.Interface)][DispId(0x40030059)][MethodImpl(MethodImplOptions.InternalCall)]
        set; }

        /// <summary>
        /// TotaliDelGiorno goes by ref as an interface pointer, and descrEsito is a by-ref string
        /// beside the bool result.
        /// </summary>
        [DispId(0x60030055), MethodImpl(MethodImplOptions.InternalCall)]
        bool getTotaliDelGiorno([In, Out] ref short ComPORT, [In, Out, MarshalAs(UnmanagedType.Interface)] ref TotaliDelGiorno TotaliGiornalieri, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string descrEsito);
        /// <summary>
        /// Ext2 sale shape plus a trailing string; the matching Bonifico call names it codIvaExtra
        /// but places it in the same position.
        /// </summary>
        [DispId(0x60030057), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneVenditaCodIvaExtra([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string codiceIvaExtra);
        [DispId(0x60030058), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneBonificoCodIvaExtra([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string codIvaExtra);
        /// <summary>
        /// Same as OperazioneScontoExt, plus a by-ref prefix string at the end.
        /// </summary>
        [DispId(0x6003005a), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneScontoAddPrefix([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sPrefix);
        /// <summary>
        /// The description is optional and defaults to an empty string, so callers can omit it.
        /// </summary>
        [DispId(0x6003005c), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagatoConDescrizione([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [MarshalAs(UnmanagedType.BStr), In, Out, Optional, DefaultParameterValue("")] ref string DescrizionePagamento);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003005d)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoConDescrizione([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino, [MarshalAs(UnmanagedType.BStr), In, Out] ref string DescrizionePagamento);

        /// <summary>
        /// The report kind is a kRapportoX enum passed by ref, and strEsito is a by-ref string
        /// alongside the resChiusura result.
        /// </summary>
        [DispId(0x60030061), MethodImpl(MethodImplOptions.InternalCall)]
        resChiusura StampaRapportoX([In, Out] ref short ComPortStampante, [In, Out] ref kRapportoX tipoRapporto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strEsito);

        /// <summary>
        /// retTotali is marshaled as a SAFEARRAY of VT_RECORD whose element layout is
        /// TotaliPerReparto. Because it is by ref, the component can supply a new array. NumLetture
        /// is also by ref.
        /// </summary>
        [DispId(0x60030065), MethodImpl(MethodImplOptions.InternalCall)]
        bool getTotaliPerReparto([In, Out] ref short ComPORT, [MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(TotaliPerReparto)), In, Out] ref Array retTotali, [In, Out] ref short NumLetture);
        /// <summary>
        /// Names TotaliPerReparto as its record type too, so this call and getTotaliPerReparto
        /// return arrays of the same struct.
        /// </summary>
        [DispId(0x60030066), MethodImpl(MethodImplOptions.InternalCall)]
        bool getTotaliPerIncasso([In, Out] ref short ComPORT, [MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(TotaliPerReparto)), In, Out] ref Array retTotali, [In, Out] ref short retNumLetture);
    }
}
