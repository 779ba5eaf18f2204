/*
 * Declares the dual COM interface through which managed code drives the fiscal printer driver
 * object. Each member is a runtime-bound call into that object, found by its dispatch ID. The
 * managed side keeps no state of its own; whatever a call changes lives in the COM object. Almost
 * every argument is passed by reference, so the driver may write values back into the caller's
 * variables. Results come back as a BoxObjects.DevStat, a bool, a resChiusura, an int, a BSTR
 * string, or a VARIANT boxed as object.
 */
namespace PrinterDriverV10
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// ComImport with this GUID binds the interface to the driver's registered interface ID, so the
    /// GUID must not change. Because the interface is dual, early-bound calls use vtable slots in
    /// declaration order, so members must not be reordered, removed or inserted in the middle.
    /// Late-bound IDispatch callers use the DispId values instead, which may skip numbers but must
    /// match the type library. FNonExtensible says the object adds no members at run time.
    /// </summary>
    [ComImport(), Guid("FED3FC5A-1326-4FA9-8ED6-3975225AF207"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _FiscalDriver
    {
        /// <summary>
        /// The start and end numbers are doubles here, while the Ex form below takes shorts plus a
        /// start date. The ComPortStampante argument is In/Out by reference, as in every method
        /// that takes it, so the driver can overwrite the caller's variable.
        /// </summary>
        [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall)]
        bool StampaFiscaleTrendNumero([In] double varNrPartenza, [In] double varNrArrivo, [In, Out] ref short ComPortStampante);
        /// <summary>
        /// Both numbers are short here, so values above 32767 cannot be passed, unlike the
        /// double-typed form above. The start date travels as a BSTR string, not as a DateTime, so
        /// no date conversion happens on the managed side.
        /// </summary>
        [DispId(0x60030003), MethodImpl(MethodImplOptions.InternalCall)]
        bool StampaFiscaleTrendNumeroEx([In, MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In] short varNrPartenza, [In] short varNrArrivo, [In, Out] ref short ComPortStampante);
        /// <summary>
        /// The fiscal unlock needs the port variable, while the non-fiscal unlock below takes no
        /// argument at all.
        /// </summary>
        [DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall)]
        bool SbloccoStampaFiscale([In, Out] ref short ComPortStampante);
        [DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall)]
        bool SbloccoStampaNonFiscale();
        /// <summary>
        /// Both range ends are BSTR strings, so the caller formats the dates before the call.
        /// </summary>
        [DispId(0x60030006), MethodImpl(MethodImplOptions.InternalCall)]
        bool StampaFiscaleTrendData([In, MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In, MarshalAs(UnmanagedType.BStr)] string varDataArrivo, [In, Out] ref short ComPortStampante);
        /// <summary>
        /// Returns the same resChiusura type as StampaRapportoX, so both results can be checked the
        /// same way.
        /// </summary>
        [DispId(0x60030007), MethodImpl(MethodImplOptions.InternalCall)]
        resChiusura ChiusuraFiscaleCassa([In, Out] ref short ComPortStampante);
        [DispId(0x60030008), MethodImpl(MethodImplOptions.InternalCall)]
        bool TestaStatoStampanteFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// The returned VARIANT arrives as object. Both character counts are In/Out shorts, so the
        /// driver can fill them, and the caller must pass variables and read them after the call.
        /// </summary>
        [DispId(0x60030009), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetNumCaratteri([In, Out] ref short NumCaratteriFiscale, [In, Out] ref short NumCaratteriNonFiscale);
        /// <summary>
        /// Takes ten values by reference in a fixed order: NumeroCaratteri, three Top strings,
        /// RigaIntestNonPagato, rigaChiusNonPagato, three Bottom strings and PrecDecimale.
        /// ImpostaFormato_Ext below replaces the three Top strings with one Array, so it is not
        /// limited to three lines.
        /// </summary>
        [DispId(0x6003000a), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato([In, Out] ref short NumeroCaratteri, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia1Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia2Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia3Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [In, Out] ref short PrecDecimale);
        /// <summary>
        /// The printer name is optional with a default of an empty string. On COM interop calls C#
        /// lets the caller omit it and drop the ref keyword, and the compiler then passes a
        /// temporary.
        /// </summary>
        [DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat InizializzaScontrino([In, Out] ref bool NonPagato, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);
        [DispId(0x6003000c), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ApriTransazioneFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// The optional printer name here has no DefaultParameterValue, unlike the one in
        /// InizializzaScontrino, so an omitted argument does not arrive as an empty string by the
        /// same rule.
        /// </summary>
        [DispId(0x6003000d), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ApriTransazioneNonFiscale([In, Out] ref short ComPortStampante, [In, Out, Optional, MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);
        [DispId(0x6003000e), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ChiusuraTransazioneNonFiscale();
        /// <summary>
        /// Its single argument is optional and defaults to an empty string, so a plain call with no
        /// arguments compiles.
        /// </summary>
        [DispId(0x6003000f), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ChiusuraTransazioneFiscale([In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string Micrelec_File);
        [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall)]
        int OperazioneUltimoScontrinoStampato();
        [DispId(0x60030011), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcode([In, Out, MarshalAs(UnmanagedType.BStr)] ref string BC);
        [DispId(0x60030012), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcodeNonFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string BC);
        /// <summary>
        /// Base sale line: amount as double, two description strings, the VAT rate as a string and
        /// the non-fiscal flag. The Ext form adds idReparto, Ext2 adds qta and varUnitario, and
        /// CodIvaExtra adds one more code string. Each OperazioneBonifico form mirrors its sale
        /// form argument for argument. Amounts are binary doubles, so 0.10 arrives as the nearest
        /// double, not an exact decimal.
        /// </summary>
        [DispId(0x60030013), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneVendita([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale);
        [DispId(0x60030014), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneBonifico([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// idReparto, qta and varUnitario come after the shared five arguments. Binding is
        /// positional, so swapping qta and varUnitario still compiles but sends the wrong values.
        /// </summary>
        [DispId(0x60030015), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneVenditaExt2([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario);
        [DispId(0x60030016), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneBonificoExt2([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario);
        [DispId(0x60030017), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneVenditaExt([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto);
        [DispId(0x60030018), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneBonificoExt([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto);
        /// <summary>
        /// Sends a caller-built command string as is. Nothing on the managed side checks or escapes
        /// its content.
        /// </summary>
        [DispId(0x60030019), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat InviaComandiParticolari([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Comando);
        /// <summary>
        /// Unlike sale lines, the discount amount and percentage are both strings. The Ext forms
        /// add a TipoSconto by reference, ScontoTotaleExt2 also adds isOmaggio, and
        /// OperazioneScontoAddPrefix adds sPrefix after TipoSconto.
        /// </summary>
        [DispId(0x6003001a), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneSconto([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale);
        [DispId(0x6003001b), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneScontoExt([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato);
        [DispId(0x6003001c), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneScontoTotale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale);
        [DispId(0x6003001d), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneScontoTotaleExt([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato);
        /// <summary>
        /// Takes only the non-fiscal flag, so it carries no amount of its own.
        /// </summary>
        [DispId(0x6003001e), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneSubTotale([In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Base form of the NonPagato family: amount as double, payment-type id as string, and the
        /// flag. ReturnRifScontrino adds NumScontrino and DataScontrino. Ext forms add
        /// TotaleTransazione, and ConDescrizione forms add a description string.
        /// </summary>
        [DispId(0x6003001f), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagato([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// DataScontrino is a DateTime, which COM interop marshals as an OLE DATE. Only the date
        /// and time the DATE type can hold cross the boundary.
        /// </summary>
        [DispId(0x60030020), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrino([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino);
        /// <summary>
        /// Base payment call. The Valuta form appends currency and rate after the flag, but the
        /// Extended forms put DescrizionePagamento before the flag. Positional arguments must
        /// follow each signature exactly.
        /// </summary>
        [DispId(0x60030021), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazionePagamento([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Cambio is a double passed alongside the currency string Valuta. This interface does no
        /// conversion between amount and rate itself.
        /// </summary>
        [DispId(0x60030022), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazionePagamentoValuta([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio);
        [DispId(0x60030023), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazionePagamentoExtended([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, [In, Out] ref bool OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio);
        /// <summary>
        /// The three texts are BSTR strings, and the two totals are optional decimals marshaled as
        /// COM Currency, a fixed-point value with four decimal places. The DecimalConstant (scale
        /// 0, sign byte 128, low word 1) sets each omitted total to -1.
        /// </summary>
        [DispId(0x60030024), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneDisplay([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo3, [In, Out, Optional, MarshalAs(UnmanagedType.Currency), DecimalConstant(0, 128, 0u, 0u, 1u)] ref decimal TotaleScontrino, [In, Out, Optional, MarshalAs(UnmanagedType.Currency), DecimalConstant(0, 128, 0u, 0u, 1u)] ref decimal TotaleResto);
        /// <summary>
        /// Takes no arguments, so it acts only on the state the driver object holds.
        /// </summary>
        [DispId(0x60030025), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneAnnulloScontrino();
        /// <summary>
        /// Differs from ChiusuraFiscaleCassa: this form takes the non-fiscal flag and returns a
        /// DevStat, while that one takes the port and returns a resChiusura.
        /// </summary>
        [DispId(0x60030026), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneChiusuraFiscale([In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Takes a DevStat by reference plus two bool flags, all In/Out, so a status from an
        /// earlier call can be passed in and the flags read back afterwards.
        /// </summary>
        [DispId(0x60030027), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object TestErroreOlivetti([In, Out] ref BoxObjects.DevStat rsfis, [In, Out] ref bool ErroreStampante, [In, Out] ref bool CartaQuasiEsaurita);
        /// <summary>
        /// Calling this method does not release the runtime-callable wrapper. Freeing the COM
        /// reference is a separate step done through Marshal.ReleaseComObject or by the garbage
        /// collector.
        /// </summary>
        [DispId(0x60030028), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object CloseFiscalDriver();
        [DispId(0x60030029), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object RipristinaAnomaliaCarta([In, Out] ref short ComPortStampante);
        /// <summary>
        /// ApriCassetto, RistampaUltimaTransazione and both ApriCassettoManuale forms share one
        /// signature: the port by reference returning a DevStat. A wrong method name still compiles
        /// with the same arguments.
        /// </summary>
        [DispId(0x6003002a), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ApriCassetto([In, Out] ref short ComPortStampante);
        [DispId(0x6003002b), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat RistampaUltimaTransazione([In, Out] ref short ComPortStampante);
        [DispId(0x6003002c), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ApriCassettoManualeConTestConnessione([In, Out] ref short ComPortStampante);
        [DispId(0x6003002d), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ApriCassettoManuale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Prezzo is a string, not a number, so the caller formats the price. Font width and height
        /// are optional shorts that default to 1, and ScriviRigaNonFiscaleNAccr below has the same
        /// positional shape under different parameter names.
        /// </summary>
        [DispId(0x6003002e), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviRigaNonFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFont, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFont);
        [DispId(0x6003002f), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviRigaNonFiscaleNAccr([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);
        /// <summary>
        /// Only the first text is required. The Prt100 width and height default to 1, as in the
        /// Fondo and Promo forms below.
        /// </summary>
        [DispId(0x60030030), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);
        [DispId(0x60030031), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscaleFondo([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);
        /// <summary>
        /// The Promo form puts a short riga before the text. Its order therefore differs from the
        /// other descriptive-line calls.
        /// </summary>
        [DispId(0x60030032), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscalePromo([In, Out] ref short riga, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string testo, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);
        /// <summary>
        /// No date or time argument is passed; only the port variable goes in.
        /// </summary>
        [DispId(0x60030033), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat SetDataOraPrinter([In, Out] ref short ComPortStampante);
        /// <summary>
        /// The prefix default is written with an escaped backslash, so the string passed holds a
        /// single backslash between the two labels. All three trailing arguments can be omitted.
        /// </summary>
        [DispId(0x60030037), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviCodiceFiscalePartitaIva([In, Out, MarshalAs(UnmanagedType.BStr)] ref string CF_PIVA, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100, [In, Out, Optional, DefaultParameterValue("C.F.\\P.IVA: "), MarshalAs(UnmanagedType.BStr)] ref string prefissoCFPIVA);
        /// <summary>
        /// Both the flag and NomeDbAzienda are In/Out, and the result is an untyped VARIANT.
        /// </summary>
        [DispId(0x60030038), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SetMultiAzienda([In, Out] ref bool isMultiAzienda, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);
        /// <summary>
        /// Properties are declared as explicit get_ and set_ methods that share one DispId. Callers
        /// therefore call get_isLanMode() and set_isLanMode(ref value) rather than using property
        /// syntax. Every setter takes its value by reference, so it needs a variable, not a
        /// literal.
        /// </summary>
        [DispId(0x6803003D), MethodImpl(MethodImplOptions.InternalCall)]
        bool get_isLanMode();
        [DispId(0x6803003D), MethodImpl(MethodImplOptions.InternalCall)]
        void set_isLanMode([In, Out] ref bool p0);
        /// <summary>
        /// The LAN address, model, LAN port and baud rate accessors all use BSTR strings. Only the
        /// COM port accessors at the end use a short.
        /// </summary>
        [DispId(0x6803003C), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_IP();
        [DispId(0x6803003C), MethodImpl(MethodImplOptions.InternalCall)]
        void set_lanMode_IP([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x6803003B), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_modello();
        [DispId(0x6803003B), MethodImpl(MethodImplOptions.InternalCall)]
        void set_modello([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x6803003A), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_Port();
        [DispId(0x6803003A), MethodImpl(MethodImplOptions.InternalCall)]
        void set_lanMode_Port([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68030039), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_COMmode_BaudRate();
        [DispId(0x68030039), MethodImpl(MethodImplOptions.InternalCall)]
        void set_COMmode_BaudRate([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// Reports status as a BSTR string, while TestaStatoStampanteFiscale reports it as a bool,
        /// both for the same port argument.
        /// </summary>
        [DispId(0x60030041), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getStatoStampanteFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// PLUForSend is marshaled as a COM interface pointer, so the caller passes a COM-visible
        /// object, not a plain struct.
        /// </summary>
        [DispId(0x60030042), MethodImpl(MethodImplOptions.InternalCall)]
        bool SendPLU([In, Out] ref short ComPortStampante, [In, Out, MarshalAs(UnmanagedType.Interface)] ref PLUForSend my_PluForSend, [In, Out] ref bool cancelPreviousPLU);
        /// <summary>
        /// The file path is a BSTR string chosen by the caller, and isEseguiChiusuraFiscale is an
        /// In/Out bool passed with it.
        /// </summary>
        [DispId(0x60030043), MethodImpl(MethodImplOptions.InternalCall)]
        bool GetVenditeFromECR([In, Out] ref short ComPortStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathFileVendite, [In, Out] ref bool isEseguiChiusuraFiscale);
        /// <summary>
        /// Same order as OperazionePagamentoExtended with TotaleTransazione appended last, so
        /// existing callers of that form need one extra argument to switch.
        /// </summary>
        [DispId(0x60030044), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazionePagamentoExtended2([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, [In, Out] ref bool OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio, [In, Out] ref double TotaleTransazione);
        /// <summary>
        /// Unlike the string-typed baud rate and LAN port, the COM port is a short, matching the
        /// ComPortStampante parameters elsewhere.
        /// </summary>
        [DispId(0x68030045), MethodImpl(MethodImplOptions.InternalCall)]
        short get_COMmode_ComPort();
        [DispId(0x68030045), MethodImpl(MethodImplOptions.InternalCall)]
        void set_COMmode_ComPort([In, Out] ref short p0);
        /// <summary>
        /// Adds isOmaggio after TipoScontoApplicato. The discount amount and percentage stay
        /// strings, as in every discount call.
        /// </summary>
        [DispId(0x60030047), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneScontoTotaleExt2([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato, [In, Out] ref bool isOmaggio);
        [DispId(0x60030048), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagatoExt([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref double TotaleTransazione);
        [DispId(0x60030049), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoExt([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino, [In, Out] ref double TotaleTransazione);
        /// <summary>
        /// Returns one BSTR and takes no arguments, so any list structure has to be parsed from
        /// that string by the caller.
        /// </summary>
        [DispId(0x6003004d), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getListOfModelsByTipoECR();
        /// <summary>
        /// numeroDocumento is a short, limited to 32767, and dataDocumento is marshaled as an OLE
        /// DATE.
        /// </summary>
        [DispId(0x6003004f), MethodImpl(MethodImplOptions.InternalCall)]
        bool RistampaFatturaDaGDFE([In, Out] ref short ComPortStampante, [In, Out] ref short numeroDocumento, [In, Out] ref DateTime dataDocumento);
        /// <summary>
        /// vetRigheCortesia is a System.Array by reference and stands in for the three Top strings
        /// of ImpostaFormato. The Bottom lines and PrecDecimale keep the same order as there.
        /// </summary>
        [DispId(0x60030051), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato_Ext([In, Out] ref short NumeroCaratteri, [In, Out] ref Array vetRigheCortesia, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [In, Out] ref short PrecDecimale);
        /// <summary>
        /// TotaliDelGiorno is marshaled as an interface pointer, and descrEsito is an In/Out string
        /// the driver can fill.
        /// </summary>
        [DispId(0x60030055), MethodImpl(MethodImplOptions.InternalCall)]
        bool getTotaliDelGiorno([In, Out] ref short ComPORT, [In, Out, MarshalAs(UnmanagedType.Interface)] ref TotaliDelGiorno TotaliGiornalieri, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string descrEsito);
        [DispId(0x60030057), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneVenditaCodIvaExtra([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string codiceIvaExtra);
        [DispId(0x60030058), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneBonificoCodIvaExtra([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string codIvaExtra);
        [DispId(0x6003005a), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneScontoAddPrefix([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sPrefix);
        [DispId(0x6003005c), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagatoConDescrizione([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);
        [DispId(0x6003005d), MethodImpl(MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoConDescrizione([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);
        /// <summary>
        /// kRapportoX is passed by reference, and the result is a resChiusura, with strEsito as an
        /// In/Out string.
        /// </summary>
        [DispId(0x60030061), MethodImpl(MethodImplOptions.InternalCall)]
        resChiusura StampaRapportoX([In, Out] ref short ComPortStampante, [In, Out] ref kRapportoX tipoRapporto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strEsito);
        /// <summary>
        /// retTotali is a SAFEARRAY of VT_RECORD, so its elements must be the TotaliPerReparto
        /// record type known to the type library. NumLetture is an In/Out short passed with it.
        /// </summary>
        [DispId(0x60030065), MethodImpl(MethodImplOptions.InternalCall)]
        bool getTotaliPerReparto([In, Out] ref short ComPORT, [In, Out, MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(TotaliPerReparto))] ref Array retTotali, [In, Out] ref short NumLetture);
        /// <summary>
        /// It uses the same TotaliPerReparto element type as getTotaliPerReparto. Only the count
        /// parameter's name differs, and binding is positional, so both calls take the same
        /// argument order.
        /// </summary>
        [DispId(0x60030066), MethodImpl(MethodImplOptions.InternalCall)]
        bool getTotaliPerIncasso([In, Out] ref short ComPORT, [In, Out, MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(TotaliPerReparto))] ref Array retTotali, [In, Out] ref short retNumLetture);
    }
}
