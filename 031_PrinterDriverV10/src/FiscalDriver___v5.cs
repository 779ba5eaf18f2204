/*
 * Declares the managed, call-through view of a COM interface: the members have no managed bodies,
 * and every call is routed by the runtime callable wrapper to the COM object at the shown dispatch
 * ids. Arguments are mostly passed by reference, so any value the server writes back is copied
 * into the caller's variable after the call. Strings cross as BSTRs, object results as VARIANTs,
 * and DevStat, AxonManager, PLUForSend and CustomKube_Scontrino as interface pointers. The
 * declarations themselves impose no call order or shared state; whatever sequencing the members
 * need lives in the server.
 */
namespace PrinterDriverV10
{
    using BoxObjects;
    using CustomDLLManager;
    using Due_AxonManager;
    using System;
    using System.CodeDom.Compiler;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security.Permissions;

    /// <summary>
    /// ComImport with this Guid makes the runtime request exactly this interface id from the COM
    /// object, so the Guid must stay identical to the server's. With no InterfaceType attribute the
    /// interface is treated as dual, and its vtable slots follow declaration order, so inserting,
    /// removing or reordering members shifts every later slot and early-bound calls would reach the
    /// wrong method. Because the interface is ComImport, C# callers may omit the ref keyword on
    /// arguments; the compiler then passes a temporary, and anything the server writes back is
    /// discarded.
    /// </summary>
    [ComImport, TypeLibType((short) 0x10), Guid("7AEC8960-64B6-4BB1-AFFA-EE902145327C")]
    public interface FiscalDriver___v5
    {
        /// <summary>
        /// Getter and setter share one dispatch id, as COM property accessors do. The setter's
        /// value is marked In, so it is marshalled only toward the server.
        /// </summary>
        [DispId(0x68030001)]
        tipoECR TipoStampanteFiscale { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030001)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030001)] [param: In] set; }

        /// <summary>
        /// A read-only two-argument indexer whose IndexerName turns it into a COM property named
        /// ListOfFiscalDriver. Both Array arguments are passed by value as SAFEARRAYs, and the
        /// result comes back as a VARIANT, so callers must cast the returned object themselves.
        /// </summary>
        [IndexerName("ListOfFiscalDriver")]
        [DispId(0x68030000)]
        object this[Array idFiscal, Array DescrFiscal] { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030000)] [return: MarshalAs(UnmanagedType.Struct)] get; }

        /// <summary>
        /// Takes the start and end numbers as doubles, while the Ex variant below takes shorts. A
        /// bound such as 40000 therefore fits here but exceeds short's limit of 32767 in the Ex
        /// form.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030002)]
        bool StampaFiscaleTrendNumero(double varNrPartenza, double varNrArrivo, ref short ComPortStampante);
        /// <summary>
        /// Same range arguments as the double-based version, narrowed to short and preceded by a
        /// BSTR. ComPortStampante is by reference here and in most later members, so the server can
        /// write back to the caller's port variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030003)]
        bool StampaFiscaleTrendNumeroEx([MarshalAs(UnmanagedType.BStr)] string varDataPartenza, short varNrPartenza, short varNrArrivo, ref short ComPortStampante);
        /// <summary>
        /// The fiscal form takes the port by reference; the non-fiscal form on the next member
        /// takes no arguments at all.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030004)]
        bool SbloccoStampaFiscale(ref short ComPortStampante);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030005)]
        bool SbloccoStampaNonFiscale();
        /// <summary>
        /// Both bounds are passed as BSTRs, not DateTime. Any formatting the server expects
        /// therefore has to be produced by the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030006)]
        bool StampaFiscaleTrendData([MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [MarshalAs(UnmanagedType.BStr)] string varDataArrivo, ref short ComPortStampante);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030007)]
        resChiusura ChiusuraFiscaleCassa(ref short ComPortStampante);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030008)]
        bool TestaStatoStampanteFiscale(ref short ComPortStampante);
        /// <summary>
        /// The two counts come back through the by-ref shorts. The VARIANT return value is separate
        /// from them and is not where the counts arrive.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030009)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetNumCaratteri(ref short NumCaratteriFiscale, ref short NumCaratteriNonFiscale);
        /// <summary>
        /// Nine BSTRs and two shorts, all by reference and positional. The three top lines precede
        /// the two non-paid lines, which precede the three bottom lines, so swapping arguments
        /// silently misplaces text. ImpostaFormato_Ext further down replaces the three top lines
        /// with a single Array.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000a)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato(ref short NumeroCaratteri, [MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia1Top, [MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia2Top, [MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia3Top, [MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, ref short PrecDecimale);
        /// <summary>
        /// NomestampantePrt100 is Optional with a declared default of an empty string, so C#
        /// callers may leave it out. NonPagato stays mandatory and by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000b)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat InizializzaScontrino(ref bool NonPagato, [MarshalAs(UnmanagedType.BStr), Optional, DefaultParameterValue("")] ref string NomestampantePrt100);
        /// <summary>
        /// The fiscal opener takes only the port. The non-fiscal opener on the next member also
        /// accepts an optional printer name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000c)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat ApriTransazioneFiscale(ref short ComPortStampante);
        /// <summary>
        /// NomestampantePrt100 is marked Optional here but, unlike InizializzaScontrino, declares
        /// no DefaultParameterValue.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000d)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat ApriTransazioneNonFiscale(ref short ComPortStampante, [MarshalAs(UnmanagedType.BStr), Optional] ref string NomestampantePrt100);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000e)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat ChiusuraTransazioneNonFiscale();
        /// <summary>
        /// Its single BSTR is optional with an empty default. The non-fiscal close above takes no
        /// arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000f)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat ChiusuraTransazioneFiscale([MarshalAs(UnmanagedType.BStr), Optional, DefaultParameterValue("")] ref string Micrelec_File);
        /// <summary>
        /// A plain int return, with no MarshalAs needed.
        /// </summary>
        [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int OperazioneUltimoScontrinoStampato();
        /// <summary>
        /// BC is a by-ref BSTR, so the caller's string variable may be replaced after the call. The
        /// result is an untyped VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030011)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcode([MarshalAs(UnmanagedType.BStr)] ref string BC);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030012)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcodeNonFiscale([MarshalAs(UnmanagedType.BStr)] ref string BC);
        /// <summary>
        /// The positional order is amount, second description, VAT-rate string, first description,
        /// then the flag. strRigaDescrizione2 comes before strRigaDescrizione, so passing them in
        /// reading order swaps the two texts.
        /// </summary>
        [DispId(0x60030013), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneVendita(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale);
        /// <summary>
        /// Identical signature to OperazioneVendita under its own dispatch id; only the server
        /// distinguishes the two.
        /// </summary>
        [DispId(0x60030014), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneBonifico(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale);
        /// <summary>
        /// Extends the base signature with idReparto, then qta and varUnitario. It is declared
        /// before OperazioneVenditaExt, and vtable position follows this order, not the names.
        /// </summary>
        [DispId(0x60030015), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneVenditaExt2(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale, ref int idReparto, ref double qta, ref double varUnitario);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030016)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneBonificoExt2(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale, ref int idReparto, ref double qta, ref double varUnitario);
        /// <summary>
        /// The base signature plus idReparto only. This sits between the base form and Ext2 in
        /// parameters, but after Ext2 in declaration order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030017)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneVenditaExt(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale, ref int idReparto);
        [DispId(0x60030018), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneBonificoExt(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale, ref int idReparto);
        /// <summary>
        /// Sends a caller-built command string as one BSTR. Nothing in this interface validates or
        /// structures that string.
        /// </summary>
        [DispId(0x60030019), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat InviaComandiParticolari([MarshalAs(UnmanagedType.BStr)] ref string Comando);
        /// <summary>
        /// The amount and the percentage both travel as BSTRs, not numbers, so the caller decides
        /// their text format. OperazioneNonFiscale selects the mode on every call.
        /// </summary>
        [DispId(0x6003001a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneSconto([MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, ref bool OperazioneNonFiscale);
        /// <summary>
        /// Adds a by-ref TipoSconto, so the server can report back the discount type it applied.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001b)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneScontoExt([MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, ref bool OperazioneNonFiscale, ref TipoSconto TipoScontoApplicato);
        [DispId(0x6003001c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneScontoTotale([MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, ref bool OperazioneNonFiscale);
        /// <summary>
        /// The total-level counterpart of OperazioneScontoExt, with the same four by-ref arguments.
        /// </summary>
        [DispId(0x6003001d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneScontoTotaleExt([MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, ref bool OperazioneNonFiscale, ref TipoSconto TipoScontoApplicato);
        /// <summary>
        /// Takes only the non-fiscal flag; no amount is passed in.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001e)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneSubTotale(ref bool OperazioneNonFiscale);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001f)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneNonPagato(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale);
        /// <summary>
        /// NumScontrino and DataScontrino are by reference, so they can carry values back from the
        /// server. DateTime crosses as an OLE Automation DATE.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030020)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneNonPagatoReturnRifScontrino(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale, ref int NumScontrino, ref DateTime DataScontrino);
        [DispId(0x60030021), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazionePagamento(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale);
        /// <summary>
        /// Adds a currency code as a BSTR and an exchange rate as a double to the basic payment
        /// arguments.
        /// </summary>
        [DispId(0x60030022), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazionePagamentoValuta(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale, [MarshalAs(UnmanagedType.BStr)] ref string Valuta, ref double Cambio);
        /// <summary>
        /// Same as OperazionePagamentoValuta, with a free-text DescrizionePagamento inserted after
        /// the payment type. That shifts every later position by one.
        /// </summary>
        [DispId(0x60030023), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazionePagamentoExtended(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, ref bool OperazioneNonFiscale, [MarshalAs(UnmanagedType.BStr)] ref string Valuta, ref double Cambio);
        /// <summary>
        /// The two decimals are marshalled as COM CURRENCY, a 64-bit integer scaled by 10,000, so
        /// only four decimal places survive the call. Both are Optional, and their DecimalConstant
        /// (sign byte 128, low word 1, scale 0) encodes a default of -1 when C# callers omit them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030024)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneDisplay([MarshalAs(UnmanagedType.BStr)] ref string Testo1, [MarshalAs(UnmanagedType.BStr)] ref string Testo2, [MarshalAs(UnmanagedType.BStr)] ref string Testo3, [MarshalAs(UnmanagedType.Currency), Optional, DecimalConstant(0, 128, 0u, 0u, 1u)] ref decimal TotaleScontrino, [MarshalAs(UnmanagedType.Currency), Optional, DecimalConstant(0, 128, 0u, 0u, 1u)] ref decimal TotaleResto);
        /// <summary>
        /// Takes no arguments and returns a DevStat.
        /// </summary>
        [DispId(0x60030025), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneAnnulloScontrino();
        [DispId(0x60030026), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneChiusuraFiscale(ref bool OperazioneNonFiscale);
        /// <summary>
        /// The DevStat is passed by reference, so the server can replace the caller's object as
        /// well as set the two by-ref bool flags.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030027)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object TestErroreOlivetti(ref DevStat rsfis, ref bool ErroreStampante, ref bool CartaQuasiEsaurita);
        /// <summary>
        /// Returns an untyped VARIANT and takes no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030028)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object CloseFiscalDriver();
        /// <summary>
        /// The next five members all take only the by-ref port short. Each returns a DevStat except
        /// this one, which returns a VARIANT.
        /// </summary>
        [DispId(0x60030029), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object RipristinaAnomaliaCarta(ref short ComPortStampante);
        [DispId(0x6003002a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat ApriCassetto(ref short ComPortStampante);
        [DispId(0x6003002b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat RistampaUltimaTransazione(ref short ComPortStampante);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003002c)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat ApriCassettoManualeConTestConnessione(ref short ComPortStampante);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003002d)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat ApriCassettoManuale(ref short ComPortStampante);
        /// <summary>
        /// LarghezzaFont and AltezzaFont default to 1 when omitted, so a call with only the three
        /// strings sends 1 and 1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003002e)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat ScriviRigaNonFiscale([MarshalAs(UnmanagedType.BStr)] ref string Testo1, [MarshalAs(UnmanagedType.BStr)] ref string Testo2, [MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFont, [DefaultParameterValue((short) 1), Optional] ref short AltezzaFont);
        /// <summary>
        /// Same shape as ScriviRigaNonFiscale, but its font parameters are named with a Prt100
        /// suffix. C# callers using named arguments must use these names.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003002f)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat ScriviRigaNonFiscaleNAccr([MarshalAs(UnmanagedType.BStr)] ref string Testo1, [MarshalAs(UnmanagedType.BStr)] ref string Testo2, [MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);
        /// <summary>
        /// One text line plus two optional font sizes that each default to 1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030030)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat ScriviRigaDescrittivaFiscale([MarshalAs(UnmanagedType.BStr)] ref string Testo1, [Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [DefaultParameterValue((short) 1), Optional] ref short AltezzaFontPrt100);
        [DispId(0x60030031), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat ScriviRigaDescrittivaFiscaleFondo([MarshalAs(UnmanagedType.BStr)] ref string Testo1, [DefaultParameterValue((short) 1), Optional] ref short LarghezzaFontPrt100, [Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);
        /// <summary>
        /// Adds a leading by-ref short riga before the text. Its lowercase testo is named
        /// differently from Testo1 in the sibling methods.
        /// </summary>
        [DispId(0x60030032), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat ScriviRigaDescrittivaFiscalePromo(ref short riga, [MarshalAs(UnmanagedType.BStr)] ref string testo, [Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [DefaultParameterValue((short) 1), Optional] ref short AltezzaFontPrt100);
        /// <summary>
        /// Takes only the port; no date or time value is passed from the caller.
        /// </summary>
        [DispId(0x60030033), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat SetDataOraPrinter(ref short ComPortStampante);
        /// <summary>
        /// When prefissoCFPIVA is omitted, the default "C.F.\\P.IVA: " in C# source reaches the
        /// server with one backslash: C.F.\P.IVA: followed by a space.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030037)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat ScriviCodiceFiscalePartitaIva([MarshalAs(UnmanagedType.BStr)] ref string CF_PIVA, [Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [DefaultParameterValue((short) 1), Optional] ref short AltezzaFontPrt100, [DefaultParameterValue("C.F.\\P.IVA: "), MarshalAs(UnmanagedType.BStr), Optional] ref string prefissoCFPIVA);
        /// <summary>
        /// Both arguments are by reference; the result is an untyped VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030038)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SetMultiAzienda(ref bool isMultiAzienda, [MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);
        /// <summary>
        /// Each configuration value from here to get_COMmode_BaudRate is a getter and setter
        /// sharing one dispatch id, declared as SpecialName methods instead of a C# property. A C#
        /// property setter cannot take its value by reference, so callers invoke get_ and set_
        /// directly.
        /// </summary>
        [DispId(0x6803003d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        bool get_isLanMode();
        /// <summary>
        /// p0 is In and Out, so after the call the caller's bool holds whatever the server left in
        /// it.
        /// </summary>
        [DispId(0x6803003d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_isLanMode([In, Out] ref bool p0);
        /// <summary>
        /// The IP address is held and returned as a BSTR, not as a parsed address type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x6803003c)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_IP();
        [SpecialName, DispId(0x6803003c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_lanMode_IP([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x6803003b)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_modello();
        [DispId(0x6803003b), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_modello([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        /// <summary>
        /// The port is a string here, while get_COMmode_ComPort further down returns a short.
        /// </summary>
        [DispId(0x6803003a), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_Port();
        [SpecialName, DispId(0x6803003a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_lanMode_Port([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        /// <summary>
        /// Baud rate also travels as a string, so numeric checks are up to the caller or the
        /// server.
        /// </summary>
        [DispId(0x68030039), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_COMmode_BaudRate();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68030039)]
        void set_COMmode_BaudRate([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        /// <summary>
        /// Returns its result as a BSTR rather than a DevStat or a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030041)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getStatoStampanteFiscale(ref short ComPortStampante);
        /// <summary>
        /// my_PluForSend is an In and Out interface pointer, so the server may hand back a
        /// different object. cancelPreviousPLU is a by-ref bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030042)]
        bool SendPLU(ref short ComPortStampante, [MarshalAs(UnmanagedType.Interface), In, Out] ref PLUForSend my_PluForSend, ref bool cancelPreviousPLU);
        /// <summary>
        /// The file path and the isEseguiChiusuraFiscale flag are both by reference.
        /// </summary>
        [DispId(0x60030043), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetVenditeFromECR(ref short ComPortStampante, [MarshalAs(UnmanagedType.BStr)] ref string pathFileVendite, ref bool isEseguiChiusuraFiscale);
        /// <summary>
        /// OperazionePagamentoExtended with a trailing by-ref TotaleTransazione double appended.
        /// </summary>
        [DispId(0x60030044), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazionePagamentoExtended2(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, ref bool OperazioneNonFiscale, [MarshalAs(UnmanagedType.BStr)] ref string Valuta, ref double Cambio, ref double TotaleTransazione);
        /// <summary>
        /// The getter returns an interface pointer and the setter passes one in. This property's
        /// dispatch id falls in a different range from the accessor pairs above.
        /// </summary>
        [DispId(0x4003004c)]
        AxonManager axnPrinter { [DispId(0x4003004c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x4003004c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: MarshalAs(UnmanagedType.Interface), In] set; }
        /// <summary>
        /// The port is a short here, matching the ComPortStampante arguments, whereas lanMode_Port
        /// is a string.
        /// </summary>
        [DispId(0x68030045), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short get_COMmode_ComPort();
        [SpecialName, DispId(0x68030045), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_COMmode_ComPort(ref short p0);
        /// <summary>
        /// OperazioneScontoTotaleExt plus a trailing by-ref isOmaggio flag.
        /// </summary>
        [DispId(0x60030047), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneScontoTotaleExt2([MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, ref bool OperazioneNonFiscale, ref TipoSconto TipoScontoApplicato, ref bool isOmaggio);
        /// <summary>
        /// OperazioneNonPagato with a trailing by-ref TotaleTransazione.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030048)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneNonPagatoExt(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale, ref double TotaleTransazione);
        /// <summary>
        /// The RifScontrino variant with TotaleTransazione appended after the date.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030049)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneNonPagatoReturnRifScontrinoExt(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale, ref int NumScontrino, ref DateTime DataScontrino, ref double TotaleTransazione);
        /// <summary>
        /// Takes no arguments and returns its list as a single BSTR, which the caller has to split
        /// itself.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003004d)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getListOfModelsByTipoECR();
        /// <summary>
        /// numeroDocumento is a short, so document numbers above 32767 cannot be passed. The date
        /// crosses as a DATE.
        /// </summary>
        [DispId(0x6003004f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool RistampaFatturaDaGDFE(ref short ComPortStampante, ref short numeroDocumento, ref DateTime dataDocumento);
        /// <summary>
        /// vetRigheCortesia is a by-ref Array marshalled as a SAFEARRAY and may be replaced by the
        /// server. The rest of the list matches ImpostaFormato from RigaIntestNonPagato onward.
        /// </summary>
        [DispId(0x60030051), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato_Ext(ref short NumeroCaratteri, ref Array vetRigheCortesia, [MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, ref short PrecDecimale);
        /// <summary>
        /// An interface-typed property with its own dispatch id, read and written as a COM
        /// interface pointer.
        /// </summary>
        [DispId(0x40030059)]
        CustomKube_Scontrino CustomManager { [DispId(0x40030059), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x40030059), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: MarshalAs(UnmanagedType.Interface), In] set; }
        /// <summary>
        /// TotaliGiornalieri and descrEsito are In and Out, so both the totals object and the
        /// outcome text can be replaced. The bool return is reported separately from them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030055)]
        bool getTotaliDelGiorno(ref short ComPORT, [MarshalAs(UnmanagedType.Interface), In, Out] ref TotaliDelGiorno TotaliGiornalieri, [MarshalAs(UnmanagedType.BStr), In, Out] ref string descrEsito);
        /// <summary>
        /// OperazioneVenditaExt2 plus a trailing BSTR code. Its name, codiceIvaExtra, differs from
        /// the codIvaExtra used in the Bonifico twin, which matters only for named arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030057)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneVenditaCodIvaExtra(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale, ref int idReparto, ref double qta, ref double varUnitario, [MarshalAs(UnmanagedType.BStr)] ref string codiceIvaExtra);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030058)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneBonificoCodIvaExtra(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale, ref int idReparto, ref double qta, ref double varUnitario, [MarshalAs(UnmanagedType.BStr)] ref string codIvaExtra);
        /// <summary>
        /// OperazioneScontoExt plus a trailing by-ref sPrefix BSTR.
        /// </summary>
        [DispId(0x6003005a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneScontoAddPrefix([MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, ref bool OperazioneNonFiscale, ref TipoSconto TipoScontoApplicato, [MarshalAs(UnmanagedType.BStr)] ref string sPrefix);
        /// <summary>
        /// DescrizionePagamento is optional with an empty default, so this can be called with the
        /// same three arguments as OperazioneNonPagato.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003005c)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneNonPagatoConDescrizione(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale, [MarshalAs(UnmanagedType.BStr), Optional, DefaultParameterValue("")] ref string DescrizionePagamento);
        /// <summary>
        /// Here DescrizionePagamento is mandatory and comes last, after the by-ref receipt number
        /// and date.
        /// </summary>
        [DispId(0x6003005d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DevStat OperazioneNonPagatoReturnRifScontrinoConDescrizione(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale, ref int NumScontrino, ref DateTime DataScontrino, [MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);
        /// <summary>
        /// Returns resChiusura and also writes through the by-ref kRapportoX and the strEsito BSTR.
        /// </summary>
        [DispId(0x60030061), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        resChiusura StampaRapportoX(ref short ComPortStampante, ref kRapportoX tipoRapporto, [MarshalAs(UnmanagedType.BStr)] ref string strEsito);
        /// <summary>
        /// retTotali is marshalled as a SAFEARRAY of user-defined records of TotaliPerReparto and
        /// may be replaced by the server. NumLetture is a separate by-ref short.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030065)]
        bool getTotaliPerReparto(ref short ComPORT, [MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(TotaliPerReparto)), In, Out] ref Array retTotali, ref short NumLetture);
        /// <summary>
        /// Uses the same TotaliPerReparto record element type as getTotaliPerReparto, so both
        /// methods return arrays of that type. The count comes back through retNumLetture.
        /// </summary>
        [DispId(0x60030066), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool getTotaliPerIncasso(ref short ComPORT, [MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(TotaliPerReparto)), In, Out] ref Array retTotali, ref short retNumLetture);
    }
}
