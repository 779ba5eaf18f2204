/*
 * Declares a COM interface that .NET code uses to drive a COM object through the interop runtime:
 * there is no managed implementation, and every call is forwarded to the object that implements
 * it. The members fall into a few groups: settable configuration (the printer type, serial port,
 * baud rate, LAN address and port, model, and the two manager objects); operations that open,
 * fill, total and close a transaction; and queries, reports and utilities that mostly take a
 * serial port number. Most parameters are [In, Out] by ref, so the COM side can rewrite the
 * caller's variables.
 */
namespace PrinterDriverV10
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport tells the runtime that the COM object implements this type, and the Guid must
    /// equal that interface's IID, because casting a COM object to this interface performs
    /// QueryInterface with it. If the object does not support that IID, the cast throws
    /// InvalidCastException. With no InterfaceType attribute the interface is treated as dual, so
    /// calls go through vtable slots in declaration order. Reordering, inserting or removing
    /// members shifts every later slot and makes calls land on the wrong native method. The DispIds
    /// serve late-bound callers and must match the type library.
    /// </summary>
    [ComImport, Guid("16F9E013-EAA6-42FA-9BAD-56D6AEEF2844"), TypeLibType((short) 0x10)]
    public interface FiscalDriver___v11
    {
        /// <summary>
        /// An ordinary property, unlike the get_/set_ method pairs further down, because its setter
        /// receives the value by value ([In]) rather than by ref. Both accessors share one DispId,
        /// so COM sees a single property.
        /// </summary>
        [DispId(1745027073)]
        tipoECR TipoStampanteFiscale { [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027073)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027073)] [param: In] set; }

        /// <summary>
        /// A parameterised COM property that C# exposes as an indexer, written obj[idArray,
        /// descrArray]. IndexerName keeps the COM-visible name. Both arrays are [In, Out], so
        /// element changes made on the COM side can be copied back into the caller's arrays. The
        /// result comes back as a VARIANT and arrives as object, so callers must cast it.
        /// </summary>
        [IndexerName("ListOfFiscalDriver"), DispId(1745027072)]
        object this[[In, Out] Array idFiscal, [In, Out] Array DescrFiscal] { [MethodImpl(MethodImplOptions.InternalCall), DispId(1745027072)] [return: MarshalAs(UnmanagedType.Struct)] get; }

        /// <summary>
        /// The two range bounds are doubles passed by value. The port number is passed by ref and
        /// may be rewritten by the callee. This method sets the pattern for most of the later ones:
        /// the port travels by ref and the result is a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809346)]
        bool StampaFiscaleTrendNumero([In] double varNrPartenza, [In] double varNrArrivo, [In, Out] ref short ComPortStampante);
        /// <summary>
        /// Differs from the previous method by adding a BSTR date and narrowing the range bounds to
        /// short. A value outside -32768..32767 cannot be passed, so callers must convert or check
        /// it before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809347)]
        bool StampaFiscaleTrendNumeroEx([In, MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In] short varNrPartenza, [In] short varNrArrivo, [In, Out] ref short ComPortStampante);
        /// <summary>
        /// Takes only the port, by ref; callers must pass a short variable rather than a literal.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809348)]
        bool SbloccoStampaFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Takes no arguments, unlike its neighbour, so it acts only on state the COM object
        /// already holds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809349)]
        bool SbloccoStampaNonFiscale();
        /// <summary>
        /// Both range ends are passed as BSTR strings rather than DateTime, so the callee parses
        /// them and their format is set by the COM side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809350)]
        bool StampaFiscaleTrendData([In, MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In, MarshalAs(UnmanagedType.BStr)] string varDataArrivo, [In, Out] ref short ComPortStampante);
        /// <summary>
        /// Returns resChiusura rather than a bool, so the caller receives whatever that type
        /// reports instead of a plain success flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809351)]
        resChiusura ChiusuraFiscaleCassa([In, Out] ref short ComPortStampante);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809352)]
        bool TestaStatoStampanteFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Both counts are [In, Out], so the callee can write values back into the caller's short
        /// variables. The VARIANT result is returned as object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809353)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetNumCaratteri([In, Out] ref short NumCaratteriFiscale, [In, Out] ref short NumCaratteriNonFiscale);
        /// <summary>
        /// Every argument is by ref, so C# callers must supply variables for all ten values, and
        /// any string may come back replaced. There are three top courtesy lines, two lines for the
        /// unpaid case and three bottom lines, followed by the precision value. ImpostaFormato_Ext
        /// further down takes the same arguments but replaces the three top strings with one array.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809354)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato([In, Out] ref short NumeroCaratteri, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia1Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia2Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia3Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [In, Out] ref short PrecDecimale);
        /// <summary>
        /// The string parameter is Optional with a default of "", so C# callers may omit it; for a
        /// COM interface C# also allows leaving out the ref keyword and creates a temporary. The
        /// bool is still required and travels by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809355)]
        BoxObjects.DevStat InizializzaScontrino([In, Out] ref bool NonPagato, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);
        /// <summary>
        /// Returns a BoxObjects.DevStat, like most of the transaction methods that follow. The
        /// caller has to examine that value, because these methods return no bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809356)]
        BoxObjects.DevStat ApriTransazioneFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// The printer-name parameter is Optional but declares no DefaultParameterValue, unlike the
        /// same name in InizializzaScontrino.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809357)]
        BoxObjects.DevStat ApriTransazioneNonFiscale([In, Out] ref short ComPortStampante, [In, Out, Optional, MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809358)]
        BoxObjects.DevStat ChiusuraTransazioneNonFiscale();
        /// <summary>
        /// Accepts an optional BSTR whose default is "", so the closing call can be made with no
        /// arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809359)]
        BoxObjects.DevStat ChiusuraTransazioneFiscale([In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string Micrelec_File);
        /// <summary>
        /// Returns a plain int and takes no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809360)]
        int OperazioneUltimoScontrinoStampato();
        /// <summary>
        /// The barcode text is passed by ref as a BSTR and the result is a VARIANT. The non-fiscal
        /// variant below has the same signature.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809361)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcode([In, Out, MarshalAs(UnmanagedType.BStr)] ref string BC);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809362)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcodeNonFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string BC);
        /// <summary>
        /// Sale line: the amount is a double, and the two description lines and the tax value are
        /// BSTRs. The trailing bool selects non-fiscal handling. The Ext and Ext2 forms below keep
        /// these five parameters in the same order and add more after them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809363)]
        BoxObjects.DevStat OperazioneVendita([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Same parameter list as OperazioneVendita. Only the DispId and the vtable slot tell the
        /// two apart, so swapping their declarations would silently swap their behaviour.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809364)]
        BoxObjects.DevStat OperazioneBonifico([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Adds idReparto, qta and varUnitario to the base five. The Ext2 pair is declared before
        /// the Ext pair, and that order is part of the vtable and must stay.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809365)]
        BoxObjects.DevStat OperazioneVenditaExt2([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809366)]
        BoxObjects.DevStat OperazioneBonificoExt2([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario);
        /// <summary>
        /// Adds only idReparto to the base five parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809367)]
        BoxObjects.DevStat OperazioneVenditaExt([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809368)]
        BoxObjects.DevStat OperazioneBonificoExt([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto);
        /// <summary>
        /// Sends a single caller-built BSTR command, passed by ref, which the callee may rewrite.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809369)]
        BoxObjects.DevStat InviaComandiParticolari([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Comando);
        /// <summary>
        /// Unlike the sale lines, the discount amount and percentage are passed as strings rather
        /// than doubles, so their numeric format is interpreted by the COM side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809370)]
        BoxObjects.DevStat OperazioneSconto([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Adds a TipoSconto passed by ref after the three base discount parameters.
        /// OperazioneScontoTotaleExt and OperazioneScontoTotaleExt2 extend the total-discount call
        /// in the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809371)]
        BoxObjects.DevStat OperazioneScontoExt([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809372)]
        BoxObjects.DevStat OperazioneScontoTotale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809373)]
        BoxObjects.DevStat OperazioneScontoTotaleExt([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato);
        /// <summary>
        /// Takes only the non-fiscal flag, by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809374)]
        BoxObjects.DevStat OperazioneSubTotale([In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Amount as a double, payment-type id as a BSTR, plus the non-fiscal flag. The
        /// RifScontrino, Ext and ConDescrizione forms further down keep these three first and add
        /// parameters after them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809375)]
        BoxObjects.DevStat OperazioneNonPagato([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Adds a receipt number and a DateTime, both by ref. By default DateTime crosses COM as an
        /// OLE DATE, so precision finer than that type holds is lost on the round trip.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809376)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrino([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino);
        /// <summary>
        /// Same three parameters as OperazioneNonPagato. The Valuta, Extended and Extended2 forms
        /// build on this list.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809377)]
        BoxObjects.DevStat OperazionePagamento([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Adds a currency BSTR and a double exchange value after the base three payment
        /// parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809378)]
        BoxObjects.DevStat OperazionePagamentoValuta([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio);
        /// <summary>
        /// Inserts a description string after the payment-type id, so its argument order differs
        /// from OperazionePagamentoValuta even though it carries the same currency pair.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809379)]
        BoxObjects.DevStat OperazionePagamentoExtended([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, [In, Out] ref bool OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio);
        /// <summary>
        /// The two totals are decimals marshalled as COM CURRENCY, which keeps four decimal places,
        /// so extra digits are lost. Both are Optional, and the DecimalConstant attributes give
        /// their default values when a C# caller omits them. The three text lines are required.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809380)]
        BoxObjects.DevStat OperazioneDisplay([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo3, [In, Out, Optional, MarshalAs(UnmanagedType.Currency), DecimalConstant(0, 128, 0u, 0u, 1u)] ref decimal TotaleScontrino, [In, Out, Optional, MarshalAs(UnmanagedType.Currency), DecimalConstant(0, 128, 0u, 0u, 1u)] ref decimal TotaleResto);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809381)]
        BoxObjects.DevStat OperazioneAnnulloScontrino();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809382)]
        BoxObjects.DevStat OperazioneChiusuraFiscale([In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Takes a DevStat by ref together with two bool flags by ref, so the callee can write
        /// status into all three. The result is a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809383)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object TestErroreOlivetti([In, Out] ref BoxObjects.DevStat rsfis, [In, Out] ref bool ErroreStampante, [In, Out] ref bool CartaQuasiEsaurita);
        /// <summary>
        /// Returns a VARIANT and takes no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809384)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object CloseFiscalDriver();
        /// <summary>
        /// Takes the port by ref and returns a VARIANT, unlike the DevStat returned by the drawer
        /// methods that follow.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809385)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object RipristinaAnomaliaCarta([In, Out] ref short ComPortStampante);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809386)]
        BoxObjects.DevStat ApriCassetto([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Takes only the port, by ref, and returns a DevStat.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809387)]
        BoxObjects.DevStat RistampaUltimaTransazione([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Has the same signature as ApriCassettoManuale below. The two differ only in DispId and
        /// vtable slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809388)]
        BoxObjects.DevStat ApriCassettoManualeConTestConnessione([In, Out] ref short ComPortStampante);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809389)]
        BoxObjects.DevStat ApriCassettoManuale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Both font sizes are Optional with a default of 1, so a three-argument call uses them.
        /// The three text arguments are required BSTRs and may be rewritten by the callee.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809390)]
        BoxObjects.DevStat ScriviRigaNonFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFont, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFont);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809391)]
        BoxObjects.DevStat ScriviRigaNonFiscaleNAccr([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);
        /// <summary>
        /// Takes one text line and the two optional font sizes, both defaulting to 1. The Fondo and
        /// Promo variants have the same tail, and Promo adds a leading short row number.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809392)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809393)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscaleFondo([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809394)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscalePromo([In, Out] ref short riga, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string testo, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100);
        /// <summary>
        /// Takes only the port, by ref, and returns a DevStat.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809395)]
        BoxObjects.DevStat SetDataOraPrinter([In, Out] ref short ComPortStampante);
        /// <summary>
        /// The default prefix literal is written with an escaped backslash, so the string actually
        /// passed contains a single backslash. Callers who want another prefix must supply all four
        /// arguments, or use named arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809399)]
        BoxObjects.DevStat ScriviCodiceFiscalePartitaIva([In, Out, MarshalAs(UnmanagedType.BStr)] ref string CF_PIVA, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short) 1)] ref short AltezzaFontPrt100, [In, Out, Optional, DefaultParameterValue("C.F.\\P.IVA: "), MarshalAs(UnmanagedType.BStr)] ref string prefissoCFPIVA);
        /// <summary>
        /// Passes a bool and a BSTR by ref and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809400)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SetMultiAzienda([In, Out] ref bool isMultiAzienda, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);
        /// <summary>
        /// The accessors are declared as get_/set_ methods marked SpecialName and share one DispId,
        /// so COM sees a single property. Because the setter takes its value by ref, C# cannot
        /// express it as a property, and callers invoke these as methods. The same pattern repeats
        /// for lanMode_IP, modello, lanMode_Port, COMmode_BaudRate and COMmode_ComPort.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(1745027133)]
        bool get_isLanMode();
        /// <summary>
        /// Called as set_isLanMode(ref flag), so a variable is needed. The callee could change it
        /// on return.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(1745027133)]
        void set_isLanMode([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(1745027132)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_IP();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(1745027132)]
        void set_lanMode_IP([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(1745027131)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_modello();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(1745027131)]
        void set_modello([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// The port is exposed as a string, unlike COMmode_ComPort, which is a short.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(1745027130)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_Port();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(1745027130)]
        void set_lanMode_Port([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// The baud rate is also a string, so the caller formats the number.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(1745027129)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_COMmode_BaudRate();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(1745027129)]
        void set_COMmode_BaudRate([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// Returns the status as a BSTR rather than a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809409)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getStatoStampanteFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Passes a PLUForSend interface pointer by ref, so the callee could hand back a different
        /// object. The trailing bool is passed by ref as well.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809410)]
        bool SendPLU([In, Out] ref short ComPortStampante, [In, Out, MarshalAs(UnmanagedType.Interface)] ref PLUForSend my_PluForSend, [In, Out] ref bool cancelPreviousPLU);
        /// <summary>
        /// The file path is a BSTR by ref, followed by a bool by ref; the method returns only a
        /// bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809411)]
        bool GetVenditeFromECR([In, Out] ref short ComPortStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathFileVendite, [In, Out] ref bool isEseguiChiusuraFiscale);
        /// <summary>
        /// Same as OperazionePagamentoExtended with a TotaleTransazione double appended at the end.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809412)]
        BoxObjects.DevStat OperazionePagamentoExtended2([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, [In, Out] ref bool OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio, [In, Out] ref double TotaleTransazione);

        /// <summary>
        /// The property holds an interface pointer. Its setter takes the value by value ([In]), so
        /// it is a normal C# property, unlike the get_/set_ method pairs.
        /// </summary>
        [DispId(1073938508)]
        Due_AxonManager.AxonManager axnPrinter { [MethodImpl(MethodImplOptions.InternalCall), DispId(1073938508)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1073938508)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// Holds the port as a short, the same type that most methods take as ComPortStampante.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(1745027141)]
        short get_COMmode_ComPort();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(1745027141)]
        void set_COMmode_ComPort([In, Out] ref short p0);
        /// <summary>
        /// Extends the total-discount Ext call with an isOmaggio bool by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809415)]
        BoxObjects.DevStat OperazioneScontoTotaleExt2([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato, [In, Out] ref bool isOmaggio);
        /// <summary>
        /// Appends TotaleTransazione to the base non-paid parameters. The RifScontrinoExt form
        /// below appends it after the receipt number and date.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809416)]
        BoxObjects.DevStat OperazioneNonPagatoExt([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref double TotaleTransazione);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809417)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoExt([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino, [In, Out] ref double TotaleTransazione);
        /// <summary>
        /// Takes no arguments and returns a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809421)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getListOfModelsByTipoECR();
        /// <summary>
        /// Both the document number and the DateTime travel by ref. The date is marshalled as an
        /// OLE DATE, and the number is limited to the short range.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809423)]
        bool RistampaFatturaDaGDFE([In, Out] ref short ComPortStampante, [In, Out] ref short numeroDocumento, [In, Out] ref DateTime dataDocumento);
        /// <summary>
        /// The courtesy lines come as a ref Array instead of three fixed strings, so the callee may
        /// replace the whole array object. The caller should re-read the variable afterwards rather
        /// than keep the original array reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809425)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato_Ext([In, Out] ref short NumeroCaratteri, [In, Out] ref Array vetRigheCortesia, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [In, Out] ref short PrecDecimale);

        /// <summary>
        /// A second settable interface-pointer property with a by-value setter, like axnPrinter.
        /// </summary>
        [DispId(1073938521)]
        CustomDLLManager.CustomKube_Scontrino CustomManager { [MethodImpl(MethodImplOptions.InternalCall), DispId(1073938521)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1073938521)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// Passes the TotaliDelGiorno interface and the outcome BSTR by ref, and returns only a
        /// bool. Callers read the outcome text from descrEsito.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809429)]
        bool getTotaliDelGiorno([In, Out] ref short ComPORT, [In, Out, MarshalAs(UnmanagedType.Interface)] ref TotaliDelGiorno TotaliGiornalieri, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string descrEsito);
        /// <summary>
        /// The OperazioneVenditaExt2 parameter list with an extra BSTR code appended last. The
        /// Bonifico form below mirrors it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809431)]
        BoxObjects.DevStat OperazioneVenditaCodIvaExtra([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string codiceIvaExtra);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809432)]
        BoxObjects.DevStat OperazioneBonificoCodIvaExtra([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string codIvaExtra);
        /// <summary>
        /// The OperazioneScontoExt parameters with a prefix BSTR appended last.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809434)]
        BoxObjects.DevStat OperazioneScontoAddPrefix([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sPrefix);
        /// <summary>
        /// The description is Optional with a default of "". The RifScontrino form below requires
        /// it and places it after the receipt number and date.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809436)]
        BoxObjects.DevStat OperazioneNonPagatoConDescrizione([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809437)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoConDescrizione([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);
        /// <summary>
        /// The report kind is a kRapportoX passed by ref, and the outcome text comes back in
        /// strEsito. The result type is resChiusura, as for ChiusuraFiscaleCassa.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809441)]
        resChiusura StampaRapportoX([In, Out] ref short ComPortStampante, [In, Out] ref kRapportoX tipoRapporto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strEsito);
        /// <summary>
        /// The totals come back as a SAFEARRAY of VT_RECORD elements whose layout is taken from
        /// TotaliPerReparto, so that struct's layout must match the COM record. The array is by
        /// ref, so the caller receives whatever array the callee allocates, and the short count
        /// comes back by ref beside it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809445)]
        bool getTotaliPerReparto([In, Out] ref short ComPORT, [In, Out, MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(TotaliPerReparto))] ref Array retTotali, [In, Out] ref short NumLetture);
        /// <summary>
        /// Uses the same TotaliPerReparto record type for its array as getTotaliPerReparto, with
        /// the count returned in retNumLetture.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1610809446)]
        bool getTotaliPerIncasso([In, Out] ref short ComPORT, [In, Out, MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(TotaliPerReparto))] ref Array retTotali, [In, Out] ref short retNumLetture);
    }
}
