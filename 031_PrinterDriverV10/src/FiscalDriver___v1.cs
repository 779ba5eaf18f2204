/*
 * Declares the COM interface through which managed code drives a fiscal printer driver object;
 * every member is an InternalCall stub that the runtime forwards to that object, so all behaviour
 * lives in the driver. Calls bound early go through vtable slots taken from declaration order,
 * while late-bound calls go through the DispId on each member, so both must stay matched to the
 * driver's type library. Nearly every argument is [In][Out] ref: it is marshalled into the call
 * and copied back afterwards, so callers must pass variables, not literals. Results come back as
 * DevStat, resChiusura, bool, string or VARIANT. Connection settings such as LAN mode, address,
 * port, baud rate and COM port are read and written through accessor pairs on the same object,
 * while most printer operations also take a port number per call.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using BoxObjects;
using Due_AxonManager;
using CustomDLLManager;

namespace PrinterDriverV10
{
    /// <summary>
    /// The Guid is the interface ID the runtime asks for when a COM object is cast to this type, so
    /// a cast fails if the driver does not implement an interface with this ID. With ComImport and
    /// no InterfaceType attribute the interface is treated as dual, which means slot positions
    /// follow member order here: inserting, removing or reordering members shifts every later slot
    /// and calls land on the wrong driver method.
    /// </summary>
    [Guid("451CE7D8-A6B2-4586-A21A-0ABE09F657A2")]
    [ComImport]
    [TypeLibType(16)]
    public interface FiscalDriver___v1
    {
        /// <summary>
        /// Both accessors carry the same DispId, as a COM property get and put do. The setter takes
        /// its value [In] only, which is why this can be a real C# property, unlike the ref-taking
        /// accessors further down.
        /// </summary>
        [DispId(1745027073)]
        tipoECR TipoStampanteFiscale { [DispId(1745027073), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1745027073), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// IndexerName makes this indexer appear under the name ListOfFiscalDriver in metadata
        /// instead of Item, while C# callers still use indexer syntax with the two arrays. Both
        /// arrays are [In][Out], so the driver may write into them. The indexer has no setter.
        /// </summary>
        [IndexerName("ListOfFiscalDriver")]
        [DispId(1745027072)]
        object this[[In][Out] Array idFiscal, [In][Out] Array DescrFiscal]
        {
            // The result is marshalled as a VARIANT and boxed into object, so its runtime type
            // depends on what the driver returns; a VT_EMPTY result arrives as null.
            [DispId(1745027072), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Struct)]
            get;
        }

        /// <summary>
        /// The range limits travel as doubles, while the Ex variant below takes them as short. That
        /// caps the Ex variant at 32767, so a range ending at 40000 can only go through this
        /// method.
        /// </summary>
        [DispId(1610809346)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool StampaFiscaleTrendNumero([In] double varNrPartenza, [In] double varNrArrivo, [In][Out] ref short ComPortStampante);

        /// <summary>
        /// Unlike the plain variant, a start date string comes first and the two range limits are
        /// shorts. Values over 32767 do not fit, and an explicit cast would wrap instead of
        /// failing.
        /// </summary>
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool StampaFiscaleTrendNumeroEx([In][MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In] short varNrPartenza, [In] short varNrArrivo, [In][Out] ref short ComPortStampante);

        /// <summary>
        /// The port is passed by ref even for this unlock call. After the call, the variable holds
        /// whatever value the driver left in it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809348)]
        bool SbloccoStampaFiscale([In][Out] ref short ComPortStampante);

        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool SbloccoStampaNonFiscale();

        /// <summary>
        /// The dates cross as BSTR text rather than DateTime, so no OLE DATE conversion happens.
        /// The caller's string reaches the driver unchanged.
        /// </summary>
        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool StampaFiscaleTrendData([In][MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In][MarshalAs(UnmanagedType.BStr)] string varDataArrivo, [In][Out] ref short ComPortStampante);

        /// <summary>
        /// Returns resChiusura rather than bool, the same result type as StampaRapportoX.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809351)]
        resChiusura ChiusuraFiscaleCassa([In][Out] ref short ComPortStampante);

        [DispId(1610809352)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool TestaStatoStampanteFiscale([In][Out] ref short ComPortStampante);

        /// <summary>
        /// Both counts are [In][Out], so any values the driver writes land in the caller's two
        /// variables after the call. The VARIANT return is separate from those values.
        /// </summary>
        [DispId(1610809353)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetNumCaratteri([In][Out] ref short NumCaratteriFiscale, [In][Out] ref short NumCaratteriNonFiscale);

        /// <summary>
        /// COM binds these ten arguments by position. Swapping two of the nine string arguments
        /// still compiles and sends the text to the wrong slot. ImpostaFormato_Ext replaces the
        /// three top lines with one array.
        /// </summary>
        [DispId(1610809354)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato([In][Out] ref short NumeroCaratteri, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string RigaCortesia1Top, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string RigaCortesia2Top, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string RigaCortesia3Top, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string RigaIntestNonPagato, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string rigaChiusNonPagato, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string rigaCortesia1Bottom, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string rigaCortesia2Bottom, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string rigaCortesia3Bottom, [In][Out] ref short PrecDecimale);

        /// <summary>
        /// C# lets callers omit ref arguments on a ComImport interface. When the printer name is
        /// left out, the compiler passes a temporary holding the recorded default of "".
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809355)]
        DevStat InizializzaScontrino([In][Out] ref bool NonPagato, [Optional][MarshalAs(UnmanagedType.BStr)][In][Out][DefaultParameterValue("")] ref string NomestampantePrt100);

        [DispId(1610809356)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ApriTransazioneFiscale([In][Out] ref short ComPortStampante);

        /// <summary>
        /// The optional printer name has no DefaultParameterValue, unlike InizializzaScontrino's.
        /// When it is omitted, C# passes default(string), so the driver receives a null BSTR rather
        /// than "".
        /// </summary>
        [DispId(1610809357)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ApriTransazioneNonFiscale([In][Out] ref short ComPortStampante, [Optional][MarshalAs(UnmanagedType.BStr)][In][Out] ref string NomestampantePrt100);

        [DispId(1610809358)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ChiusuraTransazioneNonFiscale();

        /// <summary>
        /// An omitted argument becomes a temporary holding "". Any value the driver writes back
        /// into that temporary is lost to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809359)]
        DevStat ChiusuraTransazioneFiscale([Optional][MarshalAs(UnmanagedType.BStr)][In][Out][DefaultParameterValue("")] ref string Micrelec_File);

        /// <summary>
        /// Returns a plain int rather than DevStat, so its result cannot be checked the same way as
        /// the transaction calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809360)]
        int OperazioneUltimoScontrinoStampato();

        [DispId(1610809361)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcode([MarshalAs(UnmanagedType.BStr)][In][Out] ref string BC);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809362)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcodeNonFiscale([MarshalAs(UnmanagedType.BStr)][In][Out] ref string BC);

        /// <summary>
        /// The parameter order is unusual: strRigaDescrizione2 comes before aliquotaIva, and that
        /// comes before strRigaDescrizione. Since all three are strings, a swapped pair compiles
        /// silently. Amounts are doubles, so 0.1 + 0.2 arrives as 0.30000000000000004 unless the
        /// caller rounds first.
        /// </summary>
        [DispId(1610809363)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneVendita([In][Out] ref double vartotale, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale);

        /// <summary>
        /// The argument list is identical to OperazioneVendita's, so only the method chosen tells
        /// the two operations apart. The same string-order caution applies.
        /// </summary>
        [DispId(1610809364)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneBonifico([In][Out] ref double vartotale, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale);

        /// <summary>
        /// Extends the base argument list with idReparto, qta and varUnitario. This member sits
        /// before OperazioneVenditaExt in slot order, and that order must be kept even though the
        /// names suggest otherwise.
        /// </summary>
        [DispId(1610809365)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneVenditaExt2([In][Out] ref double vartotale, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int idReparto, [In][Out] ref double qta, [In][Out] ref double varUnitario);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809366)]
        DevStat OperazioneBonificoExt2([In][Out] ref double vartotale, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int idReparto, [In][Out] ref double qta, [In][Out] ref double varUnitario);

        /// <summary>
        /// Adds only idReparto to the base list, so it takes six arguments against Ext2's eight.
        /// </summary>
        [DispId(1610809367)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneVenditaExt([In][Out] ref double vartotale, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int idReparto);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809368)]
        DevStat OperazioneBonificoExt([In][Out] ref double vartotale, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int idReparto);

        /// <summary>
        /// The command text is handed to the driver as a BSTR with no checking on this side.
        /// Whatever the driver writes back replaces the caller's string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809369)]
        DevStat InviaComandiParticolari([MarshalAs(UnmanagedType.BStr)][In][Out] ref string Comando);

        /// <summary>
        /// The amount and the percentage are both strings, so no numeric conversion happens here.
        /// The caller decides the text, including its decimal separator.
        /// </summary>
        [DispId(1610809370)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneSconto([MarshalAs(UnmanagedType.BStr)][In][Out] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strPercSconto, [In][Out] ref bool OperazioneNonFiscale);

        /// <summary>
        /// Same as OperazioneSconto, plus a TipoSconto passed by ref, which the driver may
        /// overwrite on return.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809371)]
        DevStat OperazioneScontoExt([MarshalAs(UnmanagedType.BStr)][In][Out] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strPercSconto, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref TipoSconto TipoScontoApplicato);

        [DispId(1610809372)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneScontoTotale([MarshalAs(UnmanagedType.BStr)][In][Out] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strPercSconto, [In][Out] ref bool OperazioneNonFiscale);

        /// <summary>
        /// Follows the same pattern as OperazioneScontoExt, but for the whole-transaction variant.
        /// </summary>
        [DispId(1610809373)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneScontoTotaleExt([MarshalAs(UnmanagedType.BStr)][In][Out] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strPercSconto, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref TipoSconto TipoScontoApplicato);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809374)]
        DevStat OperazioneSubTotale([In][Out] ref bool OperazioneNonFiscale);

        /// <summary>
        /// The base unpaid operation. Variants below add a receipt reference, a transaction total
        /// or a description, and each is a separate slot with its own DispId.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809375)]
        DevStat OperazioneNonPagato([In][Out] ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale);

        /// <summary>
        /// DataScontrino is a DateTime, which COM marshals as an OLE DATE: a double counting days,
        /// with the time as the fraction. NumScontrino is a 32-bit int here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809376)]
        DevStat OperazioneNonPagatoReturnRifScontrino([In][Out] ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int NumScontrino, [In][Out] ref DateTime DataScontrino);

        [DispId(1610809377)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazionePagamento([In][Out] ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale);

        /// <summary>
        /// Adds a currency code string and a double exchange rate to the payment arguments. Both
        /// are copied back after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809378)]
        DevStat OperazionePagamentoValuta([In][Out] ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string Valuta, [In][Out] ref double Cambio);

        /// <summary>
        /// Adds DescrizionePagamento between the payment type and the non-fiscal flag. Calls moved
        /// over from OperazionePagamentoValuta must account for that shift in positions.
        /// </summary>
        [DispId(1610809379)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazionePagamentoExtended([In][Out] ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string idTipoPagamentoCassa, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string DescrizionePagamento, [In][Out] ref bool OperazioneNonFiscale, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string Valuta, [In][Out] ref double Cambio);

        /// <summary>
        /// The two totals cross as COM CY, a 64-bit integer scaled by 10,000, so only four decimals
        /// survive; for example, 12.34567 arrives as 12.3457. DecimalConstant(0, 128, 0, 0, 1)
        /// encodes scale 0, negative sign and magnitude 1, so an omitted total defaults to -1.
        /// </summary>
        [DispId(1610809380)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneDisplay([MarshalAs(UnmanagedType.BStr)][In][Out] ref string Testo1, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string Testo2, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string Testo3, [MarshalAs(UnmanagedType.Currency)][Optional][DecimalConstant(0, 128, 0u, 0u, 1u)][In][Out] ref decimal TotaleScontrino, [MarshalAs(UnmanagedType.Currency)][Optional][DecimalConstant(0, 128, 0u, 0u, 1u)][In][Out] ref decimal TotaleResto);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809381)]
        DevStat OperazioneAnnulloScontrino();

        [DispId(1610809382)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneChiusuraFiscale([In][Out] ref bool OperazioneNonFiscale);

        /// <summary>
        /// The DevStat is passed by ref alongside two flags, so the driver can return its findings
        /// through all three. The VARIANT return is separate.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809383)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object TestErroreOlivetti([In][Out] ref DevStat rsfis, [In][Out] ref bool ErroreStampante, [In][Out] ref bool CartaQuasiEsaurita);

        /// <summary>
        /// Calling this does not release the runtime callable wrapper. The managed reference keeps
        /// the COM object alive until it is released with Marshal.ReleaseComObject or collected.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809384)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object CloseFiscalDriver();

        [DispId(1610809385)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object RipristinaAnomaliaCarta([In][Out] ref short ComPortStampante);

        [DispId(1610809386)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ApriCassetto([In][Out] ref short ComPortStampante);

        [DispId(1610809387)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat RistampaUltimaTransazione([In][Out] ref short ComPortStampante);

        /// <summary>
        /// Shares its exact signature with ApriCassetto and ApriCassettoManuale, so calling the
        /// wrong one of the three compiles without warning. Only the slot and DispId differ.
        /// </summary>
        [DispId(1610809388)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ApriCassettoManualeConTestConnessione([In][Out] ref short ComPortStampante);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809389)]
        DevStat ApriCassettoManuale([In][Out] ref short ComPortStampante);

        /// <summary>
        /// Prezzo is text, not a number. Font width and height default to 1 when omitted.
        /// </summary>
        [DispId(1610809390)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ScriviRigaNonFiscale([MarshalAs(UnmanagedType.BStr)][In][Out] ref string Testo1, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string Testo2, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string Prezzo, [Optional][DefaultParameterValue((short)1)][In][Out] ref short LarghezzaFont, [Optional][DefaultParameterValue((short)1)][In][Out] ref short AltezzaFont);

        /// <summary>
        /// Same shape as ScriviRigaNonFiscale, including the font defaults of 1, but bound to a
        /// different slot.
        /// </summary>
        [DispId(1610809391)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ScriviRigaNonFiscaleNAccr([MarshalAs(UnmanagedType.BStr)][In][Out] ref string Testo1, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string Testo2, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string Prezzo, [Optional][DefaultParameterValue((short)1)][In][Out] ref short LarghezzaFontPrt100, [Optional][DefaultParameterValue((short)1)][In][Out] ref short AltezzaFontPrt100);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809392)]
        DevStat ScriviRigaDescrittivaFiscale([MarshalAs(UnmanagedType.BStr)][In][Out] ref string Testo1, [Optional][DefaultParameterValue((short)1)][In][Out] ref short LarghezzaFontPrt100, [Optional][DefaultParameterValue((short)1)][In][Out] ref short AltezzaFontPrt100);

        [DispId(1610809393)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ScriviRigaDescrittivaFiscaleFondo([MarshalAs(UnmanagedType.BStr)][In][Out] ref string Testo1, [Optional][DefaultParameterValue((short)1)][In][Out] ref short LarghezzaFontPrt100, [Optional][DefaultParameterValue((short)1)][In][Out] ref short AltezzaFontPrt100);

        /// <summary>
        /// The row number comes first, so the argument positions differ from the other
        /// descriptive-line methods.
        /// </summary>
        [DispId(1610809394)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ScriviRigaDescrittivaFiscalePromo([In][Out] ref short riga, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string testo, [Optional][DefaultParameterValue((short)1)][In][Out] ref short LarghezzaFontPrt100, [Optional][DefaultParameterValue((short)1)][In][Out] ref short AltezzaFontPrt100);

        /// <summary>
        /// Only the port is passed, with no date or time value, so whatever clock value is set is
        /// chosen on the driver side.
        /// </summary>
        [DispId(1610809395)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat SetDataOraPrinter([In][Out] ref short ComPortStampante);

        /// <summary>
        /// The C# literal "C.F.\\P.IVA: " holds a single backslash once unescaped. That text is
        /// what the driver receives when prefissoCFPIVA is omitted.
        /// </summary>
        [DispId(1610809399)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ScriviCodiceFiscalePartitaIva([MarshalAs(UnmanagedType.BStr)][In][Out] ref string CF_PIVA, [Optional][DefaultParameterValue((short)1)][In][Out] ref short LarghezzaFontPrt100, [Optional][DefaultParameterValue((short)1)][In][Out] ref short AltezzaFontPrt100, [MarshalAs(UnmanagedType.BStr)][Optional][DefaultParameterValue("C.F.\\P.IVA: ")][In][Out] ref string prefissoCFPIVA);

        [DispId(1610809400)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SetMultiAzienda([In][Out] ref bool isMultiAzienda, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string NomeDbAzienda);

        /// <summary>
        /// Exposed as a get_/set_ method pair rather than a property because the put side takes its
        /// value by ref, which a C# property setter cannot. Both halves share one DispId. A caller
        /// writes: var on = true; driver.set_isLanMode(ref on);
        /// </summary>
        [DispId(1745027133)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_isLanMode();

        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027133)]
        void set_isLanMode([In][Out] ref bool p0);

        /// <summary>
        /// The address is carried as a BSTR, so no parsing or validation happens here.
        /// </summary>
        [DispId(1745027132)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_IP();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027132)]
        [SpecialName]
        void set_lanMode_IP([MarshalAs(UnmanagedType.BStr)][In][Out] ref string p0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027131)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_modello();

        [DispId(1745027131)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_modello([MarshalAs(UnmanagedType.BStr)][In][Out] ref string p0);

        /// <summary>
        /// The port is stored as text, not a number, unlike COMmode_ComPort, which is a short.
        /// </summary>
        [DispId(1745027130)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_Port();

        [DispId(1745027130)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_lanMode_Port([MarshalAs(UnmanagedType.BStr)][In][Out] ref string p0);

        /// <summary>
        /// The baud rate is also text, so any numeric check has to happen on the driver side or in
        /// the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1745027129)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_COMmode_BaudRate();

        [DispId(1745027129)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_COMmode_BaudRate([MarshalAs(UnmanagedType.BStr)][In][Out] ref string p0);

        /// <summary>
        /// Returns status text, whereas TestaStatoStampanteFiscale returns only a bool for the same
        /// port argument.
        /// </summary>
        [DispId(1610809409)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getStatoStampanteFiscale([In][Out] ref short ComPortStampante);

        /// <summary>
        /// The PLUForSend object crosses as an interface pointer by ref, so the driver can return a
        /// different object in its place. The bool controls a separate cancel flag.
        /// </summary>
        [DispId(1610809410)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool SendPLU([In][Out] ref short ComPortStampante, [In][Out][MarshalAs(UnmanagedType.Interface)] ref PLUForSend my_PluForSend, [In][Out] ref bool cancelPreviousPLU);

        /// <summary>
        /// The path is passed as text and copied back. The closing flag is [In][Out], so the driver
        /// may change it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809411)]
        bool GetVenditeFromECR([In][Out] ref short ComPortStampante, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string pathFileVendite, [In][Out] ref bool isEseguiChiusuraFiscale);

        [DispId(1610809412)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazionePagamentoExtended2([In][Out] ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string idTipoPagamentoCassa, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string DescrizionePagamento, [In][Out] ref bool OperazioneNonFiscale, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string Valuta, [In][Out] ref double Cambio, [In][Out] ref double TotaleTransazione);

        /// <summary>
        /// Get is declared before set here, and the AxonManager value crosses as an interface
        /// pointer.
        /// </summary>
        [DispId(1073938508)]
        AxonManager axnPrinter
        {
            [DispId(1073938508)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            [DispId(1073938508)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// A short rather than the string used by the other connection settings. As with isLanMode,
        /// the setter takes its value by ref and so is a method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1745027141)]
        [SpecialName]
        short get_COMmode_ComPort();

        [SpecialName]
        [DispId(1745027141)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_COMmode_ComPort([In][Out] ref short p0);

        /// <summary>
        /// Adds the isOmaggio flag to the ScontoTotaleExt arguments. Its place after the ComPort
        /// accessors fixes its slot, so it must not be moved next to the other discount methods.
        /// </summary>
        [DispId(1610809415)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneScontoTotaleExt2([MarshalAs(UnmanagedType.BStr)][In][Out] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strPercSconto, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref TipoSconto TipoScontoApplicato, [In][Out] ref bool isOmaggio);

        [DispId(1610809416)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneNonPagatoExt([In][Out] ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref double TotaleTransazione);

        [DispId(1610809417)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneNonPagatoReturnRifScontrinoExt([In][Out] ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int NumScontrino, [In][Out] ref DateTime DataScontrino, [In][Out] ref double TotaleTransazione);

        /// <summary>
        /// Returns a single BSTR rather than an array, so any list arrives in whatever text form
        /// the driver builds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809421)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getListOfModelsByTipoECR();

        /// <summary>
        /// The document number is a short, limited to 32767, and the date crosses as an OLE DATE.
        /// </summary>
        [DispId(1610809423)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool RistampaFatturaDaGDFE([In][Out] ref short ComPortStampante, [In][Out] ref short numeroDocumento, [In][Out] ref DateTime dataDocumento);

        /// <summary>
        /// The courtesy lines arrive as a ref Array in place of three separate strings, so the
        /// driver may hand back a different array. The remaining arguments keep the order used by
        /// ImpostaFormato.
        /// </summary>
        [DispId(1610809425)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato_Ext([In][Out] ref short NumeroCaratteri, [In][Out] ref Array vetRigheCortesia, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string RigaIntestNonPagato, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string rigaChiusNonPagato, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string rigaCortesia1Bottom, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string rigaCortesia2Bottom, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string rigaCortesia3Bottom, [In][Out] ref short PrecDecimale);

        /// <summary>
        /// Set is declared before get here, the reverse of axnPrinter. Accessor order is part of
        /// the slot layout, so it must stay as written.
        /// </summary>
        [DispId(1073938521)]
        CustomKube_Scontrino CustomManager
        {
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            [DispId(1073938521)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
            [DispId(1073938521)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// The TotaliDelGiorno object crosses as an interface pointer by ref. The outcome text
        /// comes back through descrEsito alongside the bool result.
        /// </summary>
        [DispId(1610809429)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool getTotaliDelGiorno([In][Out] ref short ComPORT, [In][Out][MarshalAs(UnmanagedType.Interface)] ref TotaliDelGiorno TotaliGiornalieri, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string descrEsito);

        /// <summary>
        /// Adds codiceIvaExtra after the Ext2 arguments. The matching bonifico method names that
        /// parameter codIvaExtra, so named-argument calls must use each method's own spelling.
        /// </summary>
        [DispId(1610809431)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneVenditaCodIvaExtra([In][Out] ref double vartotale, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int idReparto, [In][Out] ref double qta, [In][Out] ref double varUnitario, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string codiceIvaExtra);

        [DispId(1610809432)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneBonificoCodIvaExtra([In][Out] ref double vartotale, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int idReparto, [In][Out] ref double qta, [In][Out] ref double varUnitario, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string codIvaExtra);

        /// <summary>
        /// Adds sPrefix after the OperazioneScontoExt arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809434)]
        DevStat OperazioneScontoAddPrefix([MarshalAs(UnmanagedType.BStr)][In][Out] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strPercSconto, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref TipoSconto TipoScontoApplicato, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string sPrefix);

        /// <summary>
        /// The description is optional and defaults to "". In the ReturnRifScontrino version below
        /// it is required.
        /// </summary>
        [DispId(1610809436)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneNonPagatoConDescrizione([In][Out] ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale, [MarshalAs(UnmanagedType.BStr)][Optional][In][Out][DefaultParameterValue("")] ref string DescrizionePagamento);

        [DispId(1610809437)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneNonPagatoReturnRifScontrinoConDescrizione([In][Out] ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int NumScontrino, [In][Out] ref DateTime DataScontrino, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string DescrizionePagamento);

        /// <summary>
        /// The report kind is passed by ref as kRapportoX. The outcome text returns in strEsito
        /// while resChiusura is the result.
        /// </summary>
        [DispId(1610809441)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        resChiusura StampaRapportoX([In][Out] ref short ComPortStampante, [In][Out] ref kRapportoX tipoRapporto, [MarshalAs(UnmanagedType.BStr)][In][Out] ref string strEsito);

        /// <summary>
        /// The array crosses as a SAFEARRAY of user-defined records laid out as TotaliPerReparto,
        /// so that struct must match the record the driver fills. The array and count are both by
        /// ref and may be replaced.
        /// </summary>
        [DispId(1610809445)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool getTotaliPerReparto([In][Out] ref short ComPORT, [In][Out][MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(TotaliPerReparto))] ref Array retTotali, [In][Out] ref short NumLetture);

        /// <summary>
        /// Uses the same TotaliPerReparto record type as getTotaliPerReparto, so both calls share
        /// one element layout. The count comes back through retNumLetture.
        /// </summary>
        [DispId(1610809446)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool getTotaliPerIncasso([In][Out] ref short ComPORT, [In][Out][MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(TotaliPerReparto))] ref Array retTotali, [In][Out] ref short retNumLetture);


    }
}
