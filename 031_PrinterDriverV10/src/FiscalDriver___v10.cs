/*
 * Declares the early-bound COM contract through which managed code drives a fiscal receipt printer
 * driver: opening and closing fiscal and non-fiscal transactions, printing sale, refund, discount,
 * payment and text lines, printing barcodes and reports, and reading totals and status. The
 * interface has no managed implementation; every member is a runtime-supplied stub that forwards
 * the call to the COM object and marshals arguments as the attributes say. Most members return a
 * BoxObjects.DevStat, a bool or a VARIANT. Most arguments are passed by reference in both
 * directions, so the COM side can rewrite the caller's variables. Warning 1591 is switched off so
 * these public members need no XML doc comments; it is switched back on after the namespace.
 */
#pragma warning disable 1591

namespace PrinterDriverV10
{


    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid makes the runtime treat the interface as the COM interface with
    /// that IID instead of a managed one. No InterfaceType attribute is given, so it is dual by
    /// default and early-bound calls go through vtable slots that follow declaration order.
    /// Inserting, removing or reordering members shifts every later slot and silently calls the
    /// wrong native method. The DispId values serve late-bound IDispatch callers such as dynamic.
    /// FHidden only hides the interface from type library browsers.
    /// </summary>
    [ComImport()]
    [Guid("B1E6FAC9-53F9-4925-8359-DD970260D0E0")]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface FiscalDriver___v10
    {

        /// <summary>
        /// Get and set share one DispId, as every accessor pair of one property does in IDispatch.
        /// The setter's value is marked In only, so the COM side cannot write it back.
        /// </summary>
        [DispId(1745027073)]
        PrinterDriverV10.tipoECR TipoStampanteFiscale
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027073)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027073)]
            [param: In]
            set;
        }

        /// <summary>
        /// IndexerName sets the accessor name to get_ListOfFiscalDriver, which is also what
        /// late-bound callers see. Both arrays are [In, Out], so the COM side may change their
        /// contents before the call returns. The result comes back as a VARIANT boxed in object, so
        /// callers must cast or inspect it.
        /// </summary>
        [IndexerName("ListOfFiscalDriver")]
        [DispId(1745027072)]
        object this[[In, Out] System.Array idFiscal, [In, Out] System.Array DescrFiscal]
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027072)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
        }

        /// <summary>
        /// The range bounds are passed as doubles, while ComPortStampante goes by reference and may
        /// come back changed. The bool return is marshaled as VARIANT_BOOL, so native true (-1)
        /// arrives as true.
        /// </summary>
        [DispId(1610809346)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool StampaFiscaleTrendNumero([In] System.Double varNrPartenza, [In] System.Double varNrArrivo, [In, Out] ref System.Int16 ComPortStampante);

        /// <summary>
        /// Unlike the double-based overload, this one takes its bounds as Int16, so values above
        /// 32767 cannot be expressed; passing 40000 needs a cast that wraps to a negative number.
        /// The start date travels as a BSTR, and no format is checked on the managed side.
        /// </summary>
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool StampaFiscaleTrendNumeroEx([In][MarshalAs(UnmanagedType.BStr)] System.String varDataPartenza, [In] System.Int16 varNrPartenza, [In] System.Int16 varNrArrivo, [In, Out] ref System.Int16 ComPortStampante);

        /// <summary>
        /// Only the port is passed, by reference, so the caller needs a variable rather than a
        /// literal unless it relies on C#'s omit-ref rule for COM calls.
        /// </summary>
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool SbloccoStampaFiscale([In, Out] ref System.Int16 ComPortStampante);

        /// <summary>
        /// Takes no port argument, unlike its fiscal counterpart, so whatever connection it uses is
        /// chosen inside the COM object.
        /// </summary>
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool SbloccoStampaNonFiscale();

        /// <summary>
        /// Both dates are plain BSTR strings; their format is interpreted only by the COM object.
        /// </summary>
        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool StampaFiscaleTrendData([In][MarshalAs(UnmanagedType.BStr)] System.String varDataPartenza, [In][MarshalAs(UnmanagedType.BStr)] System.String varDataArrivo, [In, Out] ref System.Int16 ComPortStampante);

        /// <summary>
        /// Returns a resChiusura value rather than a bool, so success or failure has to be read
        /// from that type.
        /// </summary>
        [DispId(1610809351)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        PrinterDriverV10.resChiusura ChiusuraFiscaleCassa([In, Out] ref System.Int16 ComPortStampante);

        /// <summary>
        /// The bool answer is the only result apart from a possible write-back to ComPortStampante.
        /// </summary>
        [DispId(1610809352)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool TestaStatoStampanteFiscale([In, Out] ref System.Int16 ComPortStampante);

        /// <summary>
        /// The useful results come back through the two by-reference Int16 arguments; the VARIANT
        /// return is a separate value.
        /// </summary>
        [DispId(1610809353)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        object GetNumCaratteri([In, Out] ref System.Int16 NumCaratteriFiscale, [In, Out] ref System.Int16 NumCaratteriNonFiscale);

        /// <summary>
        /// Every argument is [In, Out] by reference, so any of these format strings or numbers may
        /// be rewritten by the call. Callers that pass fields or properties through temporaries
        /// lose those write-backs.
        /// </summary>
        [DispId(1610809354)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        object ImpostaFormato([In, Out] ref System.Int16 NumeroCaratteri, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String RigaCortesia1Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String RigaCortesia2Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String RigaCortesia3Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String RigaIntestNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String rigaChiusNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String rigaCortesia1Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String rigaCortesia2Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String rigaCortesia3Bottom, [In, Out] ref System.Int16 PrecDecimale);

        /// <summary>
        /// NomestampantePrt100 is optional with an empty-string default, so C# callers may leave it
        /// out. NonPagato is also passed by reference and can be changed by the call.
        /// </summary>
        [DispId(1610809355)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat InizializzaScontrino([In, Out] ref System.Boolean NonPagato, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref System.String NomestampantePrt100);

        /// <summary>
        /// The interface does not enforce any ordering between opening, writing and closing
        /// transactions; any sequencing rule is checked, if at all, inside the COM object and
        /// reported through the DevStat result.
        /// </summary>
        [DispId(1610809356)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat ApriTransazioneFiscale([In, Out] ref System.Int16 ComPortStampante);

        /// <summary>
        /// NomestampantePrt100 is marked optional but, unlike the same argument of
        /// InizializzaScontrino, carries no DefaultParameterValue.
        /// </summary>
        [DispId(1610809357)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat ApriTransazioneNonFiscale([In, Out] ref System.Int16 ComPortStampante, [In, Out, Optional, MarshalAs(UnmanagedType.BStr)] ref System.String NomestampantePrt100);

        /// <summary>
        /// Takes no arguments, so it acts on whatever transaction state the COM object holds from
        /// earlier calls on the same instance.
        /// </summary>
        [DispId(1610809358)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat ChiusuraTransazioneNonFiscale();

        /// <summary>
        /// Micrelec_File is optional and defaults to an empty string when omitted.
        /// </summary>
        [DispId(1610809359)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat ChiusuraTransazioneFiscale([In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref System.String Micrelec_File);

        /// <summary>
        /// Returns a plain Int32 instead of a DevStat, so there is no status object to inspect
        /// here.
        /// </summary>
        [DispId(1610809360)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        System.Int32 OperazioneUltimoScontrinoStampato();

        /// <summary>
        /// The barcode text is a by-reference BSTR; the result is a VARIANT boxed as object.
        /// </summary>
        [DispId(1610809361)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        object StampaBarcode([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String BC);

        /// <summary>
        /// Same signature as StampaBarcode but dispatched to a separate slot and DispId, so the two
        /// cannot be swapped.
        /// </summary>
        [DispId(1610809362)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        object StampaBarcodeNonFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String BC);

        /// <summary>
        /// Amounts travel as binary doubles, so values such as 0.10 are not exact; rounding to
        /// cents happens only on the COM side, if at all. The VAT rate is a string, so its format
        /// is not checked by the compiler. OperazioneNonFiscale selects the mode per line, and
        /// every argument may be written back.
        /// </summary>
        [DispId(1610809363)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneVendita([In, Out] ref System.Double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione, [In, Out] ref System.Boolean OperazioneNonFiscale);

        /// <summary>
        /// Same argument list and marshaling as OperazioneVendita; only the slot and DispId differ,
        /// so callers choose the behaviour solely by which method they call.
        /// </summary>
        [DispId(1610809364)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneBonifico([In, Out] ref System.Double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione, [In, Out] ref System.Boolean OperazioneNonFiscale);

        /// <summary>
        /// Adds idReparto, qta and varUnitario to the base sale. Nothing here ties them to
        /// vartotale: qta 2 with varUnitario 1.5 and vartotale 4.0 is accepted by the marshaler,
        /// and any consistency check is left to the COM object.
        /// </summary>
        [DispId(1610809365)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneVenditaExt2([In, Out] ref System.Double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out] ref System.Int32 idReparto, [In, Out] ref System.Double qta, [In, Out] ref System.Double varUnitario);

        /// <summary>
        /// Mirrors OperazioneVenditaExt2 argument for argument, including the unchecked relation
        /// between qta, varUnitario and vartotale.
        /// </summary>
        [DispId(1610809366)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneBonificoExt2([In, Out] ref System.Double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out] ref System.Int32 idReparto, [In, Out] ref System.Double qta, [In, Out] ref System.Double varUnitario);

        /// <summary>
        /// Adds only idReparto to the base sale signature, without the quantity and unit price of
        /// the Ext2 form.
        /// </summary>
        [DispId(1610809367)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneVenditaExt([In, Out] ref System.Double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out] ref System.Int32 idReparto);

        /// <summary>
        /// Adds only idReparto to the base refund signature, matching OperazioneVenditaExt.
        /// </summary>
        [DispId(1610809368)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneBonificoExt([In, Out] ref System.Double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out] ref System.Int32 idReparto);

        /// <summary>
        /// The command string is passed through as a BSTR without any managed-side validation, and
        /// the call may rewrite it.
        /// </summary>
        [DispId(1610809369)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat InviaComandiParticolari([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Comando);

        /// <summary>
        /// Both the amount and the percentage are strings rather than numbers, so number formatting
        /// such as the decimal separator is up to the caller and the COM object.
        /// </summary>
        [DispId(1610809370)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneSconto([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strPercSconto, [In, Out] ref System.Boolean OperazioneNonFiscale);

        /// <summary>
        /// Same as OperazioneSconto plus a TipoSconto value passed by reference, which may come
        /// back changed.
        /// </summary>
        [DispId(1610809371)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneScontoExt([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strPercSconto, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out] ref PrinterDriverV10.TipoSconto TipoScontoApplicato);

        /// <summary>
        /// Takes the same string amount and percentage as the line discount but sits in its own
        /// slot.
        /// </summary>
        [DispId(1610809372)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneScontoTotale([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strPercSconto, [In, Out] ref System.Boolean OperazioneNonFiscale);

        /// <summary>
        /// Adds the TipoSconto by-reference argument to OperazioneScontoTotale.
        /// </summary>
        [DispId(1610809373)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneScontoTotaleExt([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strPercSconto, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out] ref PrinterDriverV10.TipoSconto TipoScontoApplicato);

        /// <summary>
        /// Only the fiscal or non-fiscal flag is passed, by reference.
        /// </summary>
        [DispId(1610809374)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneSubTotale([In, Out] ref System.Boolean OperazioneNonFiscale);

        /// <summary>
        /// The amount is a double and the payment type id a BSTR string, both rewritable by the
        /// call.
        /// </summary>
        [DispId(1610809375)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneNonPagato([In, Out] ref System.Double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String idTipoPagamentoCassa, [In, Out] ref System.Boolean OperazioneNonFiscale);

        /// <summary>
        /// DataScontrino is a DateTime, marshaled by default as an OLE Automation DATE, so it is
        /// held with the precision of that format and may come back altered along with
        /// NumScontrino.
        /// </summary>
        [DispId(1610809376)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrino([In, Out] ref System.Double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String idTipoPagamentoCassa, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out] ref System.Int32 NumScontrino, [In, Out] ref System.DateTime DataScontrino);

        /// <summary>
        /// Same argument shape as OperazioneNonPagato but in a separate slot and DispId.
        /// </summary>
        [DispId(1610809377)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazionePagamento([In, Out] ref System.Double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String idTipoPagamentoCassa, [In, Out] ref System.Boolean OperazioneNonFiscale);

        /// <summary>
        /// Adds a currency string and an exchange rate double to the basic payment; nothing here
        /// relates Cambio to ImportoEuro.
        /// </summary>
        [DispId(1610809378)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazionePagamentoValuta([In, Out] ref System.Double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String idTipoPagamentoCassa, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Valuta, [In, Out] ref System.Double Cambio);

        /// <summary>
        /// Adds a free-text payment description to the currency-aware payment.
        /// </summary>
        [DispId(1610809379)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazionePagamentoExtended([In, Out] ref System.Double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String idTipoPagamentoCassa, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String DescrizionePagamento, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Valuta, [In, Out] ref System.Double Cambio);

        /// <summary>
        /// The two totals are decimals marshaled as COM Currency, a 64-bit integer scaled by
        /// 10,000, so only four decimal places survive and very large values overflow. Each is
        /// optional and carries a DecimalConstant default that callers get when they omit it. The
        /// three text arguments are required.
        /// </summary>
        [DispId(1610809380)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneDisplay([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Testo3, [In, Out, Optional, MarshalAs(UnmanagedType.Currency)][DecimalConstant((byte)0, (byte)128, (uint)0, (uint)0, (uint)1)] ref System.Decimal TotaleScontrino, [In, Out, Optional, MarshalAs(UnmanagedType.Currency)][DecimalConstant((byte)0, (byte)128, (uint)0, (uint)0, (uint)1)] ref System.Decimal TotaleResto);

        /// <summary>
        /// Takes no arguments, so it cancels based on the COM object's current state.
        /// </summary>
        [DispId(1610809381)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneAnnulloScontrino();

        /// <summary>
        /// Only the fiscal or non-fiscal flag is passed, by reference.
        /// </summary>
        [DispId(1610809382)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneChiusuraFiscale([In, Out] ref System.Boolean OperazioneNonFiscale);

        /// <summary>
        /// Takes an existing DevStat and two flags by reference; the flags are the natural way for
        /// the result to come back, since the VARIANT return is separate.
        /// </summary>
        [DispId(1610809383)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        object TestErroreOlivetti([In, Out] ref BoxObjects.DevStat rsfis, [In, Out] ref System.Boolean ErroreStampante, [In, Out] ref System.Boolean CartaQuasiEsaurita);

        /// <summary>
        /// Returns a VARIANT and takes no arguments. The interface itself does not stop callers
        /// from using other members afterwards.
        /// </summary>
        [DispId(1610809384)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        object CloseFiscalDriver();

        /// <summary>
        /// Port by reference, result as a VARIANT boxed in object.
        /// </summary>
        [DispId(1610809385)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        object RipristinaAnomaliaCarta([In, Out] ref System.Int16 ComPortStampante);

        /// <summary>
        /// Returns a DevStat and may rewrite the port variable, like the other port-based calls.
        /// </summary>
        [DispId(1610809386)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat ApriCassetto([In, Out] ref System.Int16 ComPortStampante);

        /// <summary>
        /// Port by reference; the transaction to reprint is chosen by the COM object, not by an
        /// argument.
        /// </summary>
        [DispId(1610809387)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat RistampaUltimaTransazione([In, Out] ref System.Int16 ComPortStampante);

        /// <summary>
        /// Same signature as ApriCassettoManuale but a separate slot and DispId, so the two cannot
        /// be used interchangeably.
        /// </summary>
        [DispId(1610809388)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat ApriCassettoManualeConTestConnessione([In, Out] ref System.Int16 ComPortStampante);

        /// <summary>
        /// Port by reference; the result is a DevStat.
        /// </summary>
        [DispId(1610809389)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat ApriCassettoManuale([In, Out] ref System.Int16 ComPortStampante);

        /// <summary>
        /// Font width and height are optional Int16 values defaulting to 1 when omitted. Price is a
        /// string, so its formatting is up to the caller.
        /// </summary>
        [DispId(1610809390)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat ScriviRigaNonFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Prezzo, [In, Out, Optional, DefaultParameterValue((System.Int16)1)] ref System.Int16 LarghezzaFont, [In, Out, Optional, DefaultParameterValue((System.Int16)1)] ref System.Int16 AltezzaFont);

        /// <summary>
        /// Same shape and defaults as ScriviRigaNonFiscale, but the font arguments carry the Prt100
        /// suffix and the call goes to its own slot.
        /// </summary>
        [DispId(1610809391)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat ScriviRigaNonFiscaleNAccr([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Prezzo, [In, Out, Optional, DefaultParameterValue((System.Int16)1)] ref System.Int16 LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((System.Int16)1)] ref System.Int16 AltezzaFontPrt100);

        /// <summary>
        /// Single text line with optional font size defaulting to 1 by 1.
        /// </summary>
        [DispId(1610809392)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Testo1, [In, Out, Optional, DefaultParameterValue((System.Int16)1)] ref System.Int16 LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((System.Int16)1)] ref System.Int16 AltezzaFontPrt100);

        /// <summary>
        /// Same shape as ScriviRigaDescrittivaFiscale, in its own slot.
        /// </summary>
        [DispId(1610809393)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscaleFondo([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Testo1, [In, Out, Optional, DefaultParameterValue((System.Int16)1)] ref System.Int16 LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((System.Int16)1)] ref System.Int16 AltezzaFontPrt100);

        /// <summary>
        /// Adds a by-reference Int16 row number before the text; the font defaults are again 1.
        /// </summary>
        [DispId(1610809394)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscalePromo([In, Out] ref System.Int16 riga, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String testo, [In, Out, Optional, DefaultParameterValue((System.Int16)1)] ref System.Int16 LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((System.Int16)1)] ref System.Int16 AltezzaFontPrt100);

        /// <summary>
        /// Takes only the port; the date and time sent are not a parameter, so they come from the
        /// COM side.
        /// </summary>
        [DispId(1610809395)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat SetDataOraPrinter([In, Out] ref System.Int16 ComPortStampante);

        /// <summary>
        /// The default prefix literal "C.F.\\P.IVA: " holds a single backslash after C# escape
        /// processing, and is used only when the caller omits the argument.
        /// </summary>
        [DispId(1610809399)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat ScriviCodiceFiscalePartitaIva([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String CF_PIVA, [In, Out, Optional, DefaultParameterValue((System.Int16)1)] ref System.Int16 LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((System.Int16)1)] ref System.Int16 AltezzaFontPrt100, [In, Out, Optional, DefaultParameterValue("C.F.\\P.IVA: "), MarshalAs(UnmanagedType.BStr)] ref System.String prefissoCFPIVA);

        /// <summary>
        /// Both the flag and the database name are by reference; the result is a VARIANT.
        /// </summary>
        [DispId(1610809400)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        object SetMultiAzienda([In, Out] ref System.Boolean isMultiAzienda, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String NomeDbAzienda);

        /// <summary>
        /// These accessors are declared as SpecialName methods rather than a C# property because
        /// their setters take the value by reference, which a property setter cannot. Callers
        /// therefore call get_ and set_ directly, and each pair shares one DispId.
        /// </summary>
        [DispId(1745027133)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool get_isLanMode();

        /// <summary>
        /// The new value is passed by reference, so it must be a bool variable, and the COM side
        /// may rewrite it.
        /// </summary>
        [DispId(1745027133)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void set_isLanMode([In, Out] ref System.Boolean p0);

        /// <summary>
        /// The address is exchanged as a BSTR string, so no IP format check happens on the managed
        /// side.
        /// </summary>
        [DispId(1745027132)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        System.String get_lanMode_IP();

        /// <summary>
        /// The setter takes the string by reference and may write a different value back.
        /// </summary>
        [DispId(1745027132)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void set_lanMode_IP([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String p0);

        /// <summary>
        /// Model name read as a BSTR.
        /// </summary>
        [DispId(1745027131)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        System.String get_modello();

        /// <summary>
        /// By-reference setter for the model name.
        /// </summary>
        [DispId(1745027131)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void set_modello([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String p0);

        /// <summary>
        /// The port is a string here, unlike the Int16 COM port accessors, so a non-numeric value
        /// is not rejected by the marshaler.
        /// </summary>
        [DispId(1745027130)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        System.String get_lanMode_Port();

        /// <summary>
        /// By-reference string setter for the LAN port.
        /// </summary>
        [DispId(1745027130)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void set_lanMode_Port([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String p0);

        /// <summary>
        /// The baud rate is also exchanged as a string rather than a number.
        /// </summary>
        [DispId(1745027129)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        System.String get_COMmode_BaudRate();

        /// <summary>
        /// By-reference string setter for the baud rate.
        /// </summary>
        [DispId(1745027129)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void set_COMmode_BaudRate([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String p0);

        /// <summary>
        /// Returns status as a BSTR string instead of the bool of TestaStatoStampanteFiscale.
        /// </summary>
        [DispId(1610809409)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        System.String getStatoStampanteFiscale([In, Out] ref System.Int16 ComPortStampante);

        /// <summary>
        /// The PLU data is passed as a COM interface pointer by reference, so the COM side could
        /// hand back a different object. cancelPreviousPLU is also rewritable.
        /// </summary>
        [DispId(1610809410)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool SendPLU([In, Out] ref System.Int16 ComPortStampante, [In, Out, MarshalAs(UnmanagedType.Interface)] ref PrinterDriverV10.PLUForSend my_PluForSend, [In, Out] ref System.Boolean cancelPreviousPLU);

        /// <summary>
        /// The file path is a BSTR and the close flag a by-reference bool; the bool return is the
        /// only success indicator.
        /// </summary>
        [DispId(1610809411)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool GetVenditeFromECR([In, Out] ref System.Int16 ComPortStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String pathFileVendite, [In, Out] ref System.Boolean isEseguiChiusuraFiscale);

        /// <summary>
        /// Extends OperazionePagamentoExtended with a TotaleTransazione double, also by reference.
        /// </summary>
        [DispId(1610809412)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazionePagamentoExtended2([In, Out] ref System.Double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String idTipoPagamentoCassa, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String DescrizionePagamento, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String Valuta, [In, Out] ref System.Double Cambio, [In, Out] ref System.Double TotaleTransazione);

        /// <summary>
        /// A property holding a COM interface pointer, marshaled as an interface in both
        /// directions; the setter's argument is In only.
        /// </summary>
        [DispId(1073938508)]
        Due_AxonManager.AxonManager axnPrinter
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1073938508)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1073938508)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// COM port as Int16, exposed through SpecialName accessors for the same by-reference
        /// setter reason as the LAN accessors above.
        /// </summary>
        [DispId(1745027141)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        System.Int16 get_COMmode_ComPort();

        /// <summary>
        /// The setter takes the port by reference, so callers need an Int16 variable.
        /// </summary>
        [DispId(1745027141)]
        [SpecialName]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void set_COMmode_ComPort([In, Out] ref System.Int16 p0);

        /// <summary>
        /// Adds an isOmaggio flag to OperazioneScontoTotaleExt; every argument stays by reference.
        /// </summary>
        [DispId(1610809415)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneScontoTotaleExt2([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strPercSconto, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out] ref PrinterDriverV10.TipoSconto TipoScontoApplicato, [In, Out] ref System.Boolean isOmaggio);

        /// <summary>
        /// Adds TotaleTransazione to OperazioneNonPagato.
        /// </summary>
        [DispId(1610809416)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneNonPagatoExt([In, Out] ref System.Double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String idTipoPagamentoCassa, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out] ref System.Double TotaleTransazione);

        /// <summary>
        /// Adds TotaleTransazione to OperazioneNonPagatoReturnRifScontrino, with the same DATE
        /// marshaling for DataScontrino.
        /// </summary>
        [DispId(1610809417)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoExt([In, Out] ref System.Double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String idTipoPagamentoCassa, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out] ref System.Int32 NumScontrino, [In, Out] ref System.DateTime DataScontrino, [In, Out] ref System.Double TotaleTransazione);

        /// <summary>
        /// The list comes back as a single BSTR string, so callers must split it themselves.
        /// </summary>
        [DispId(1610809421)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        System.String getListOfModelsByTipoECR();

        /// <summary>
        /// numeroDocumento is Int16, limiting it to 32767. dataDocumento is marshaled as a DATE.
        /// </summary>
        [DispId(1610809423)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        System.Boolean RistampaFatturaDaGDFE([In, Out] ref System.Int16 ComPortStampante, [In, Out] ref System.Int16 numeroDocumento, [In, Out] ref System.DateTime dataDocumento);
        
        /// <summary>
        /// Replaces the three top courtesy strings of ImpostaFormato with one by-reference array.
        /// The array's element type and length are not fixed by this declaration, so a mismatch
        /// surfaces only at run time.
        /// </summary>
        [DispId(1610809425)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        object ImpostaFormato_Ext([In, Out] ref System.Int16 NumeroCaratteri, [In, Out] ref System.Array vetRigheCortesia, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String RigaIntestNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String rigaChiusNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String rigaCortesia1Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String rigaCortesia2Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String rigaCortesia3Bottom, [In, Out] ref System.Int16 PrecDecimale);

        /// <summary>
        /// Another interface-typed property; its setter argument is In only and marshaled as an
        /// interface pointer.
        /// </summary>
        [DispId(1073938521)]
        CustomDLLManager.CustomKube_Scontrino CustomManager
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1073938521)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1073938521)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Totals come back through a by-reference interface pointer and a description string, with
        /// the bool return as the outcome flag.
        /// </summary>
        [DispId(1610809429)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        System.Boolean getTotaliDelGiorno([In, Out] ref System.Int16 ComPORT, [In, Out, MarshalAs(UnmanagedType.Interface)] ref PrinterDriverV10.TotaliDelGiorno TotaliGiornalieri, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String descrEsito);

        /// <summary>
        /// Adds a codiceIvaExtra string to the OperazioneVenditaExt2 arguments.
        /// </summary>
        [DispId(1610809431)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneVenditaCodIvaExtra([In, Out] ref System.Double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out] ref System.Int32 idReparto, [In, Out] ref System.Double qta, [In, Out] ref System.Double varUnitario, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String codiceIvaExtra);
        
        /// <summary>
        /// Adds codIvaExtra to the OperazioneBonificoExt2 arguments.
        /// </summary>
        [DispId(1610809432)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneBonificoCodIvaExtra([In, Out] ref System.Double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strRigaDescrizione, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out] ref System.Int32 idReparto, [In, Out] ref System.Double qta, [In, Out] ref System.Double varUnitario, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String codIvaExtra);

        /// <summary>
        /// Adds sPrefix to OperazioneScontoExt; the string prefix may be rewritten by the call.
        /// </summary>
        [DispId(1610809434)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneScontoAddPrefix([In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strPercSconto, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out] ref PrinterDriverV10.TipoSconto TipoScontoApplicato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String sPrefix);

        /// <summary>
        /// DescrizionePagamento is optional and defaults to an empty string; the other three
        /// arguments match OperazioneNonPagato.
        /// </summary>
        [DispId(1610809436)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneNonPagatoConDescrizione([In, Out] ref System.Double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String idTipoPagamentoCassa, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref System.String DescrizionePagamento);

        /// <summary>
        /// Here DescrizionePagamento is required, unlike in OperazioneNonPagatoConDescrizione.
        /// </summary>
        [DispId(1610809437)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoConDescrizione([In, Out] ref System.Double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String idTipoPagamentoCassa, [In, Out] ref System.Boolean OperazioneNonFiscale, [In, Out] ref System.Int32 NumScontrino, [In, Out] ref System.DateTime DataScontrino, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String DescrizionePagamento);

        /// <summary>
        /// The report kind is a kRapportoX passed by reference, the outcome text comes back in
        /// strEsito, and the return is a resChiusura as in ChiusuraFiscaleCassa.
        /// </summary>
        [DispId(1610809441)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        PrinterDriverV10.resChiusura StampaRapportoX([In, Out] ref System.Int16 ComPortStampante, [In, Out] ref PrinterDriverV10.kRapportoX tipoRapporto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref System.String strEsito);

        /// <summary>
        /// retTotali is marshaled as a SAFEARRAY of VT_RECORD elements of TotaliPerReparto, so the
        /// array the callee returns must hold that record type. NumLetture comes back by reference
        /// next to it.
        /// </summary>
        [DispId(1610809445)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool getTotaliPerReparto([In, Out] ref System.Int16 ComPORT, [In, Out, MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(PrinterDriverV10.TotaliPerReparto))] ref System.Array retTotali, [In, Out] ref System.Int16 NumLetture);
        
        /// <summary>
        /// Declares its SAFEARRAY with the same TotaliPerReparto record type as
        /// getTotaliPerReparto, so both methods return arrays of that one struct.
        /// </summary>
        [DispId(1610809446)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool getTotaliPerIncasso([In, Out] ref System.Int16 ComPORT, [In, Out, MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(PrinterDriverV10.TotaliPerReparto))] ref System.Array retTotali, [In, Out] ref System.Int16 retNumLetture);


    }
}
#pragma warning restore 1591
