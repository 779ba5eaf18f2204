/*
 * Declares the managed view of a COM dispatch interface that the till uses to drive a fiscal
 * printer. No managed class implements it: a COM object is cast to it, and the runtime routes each
 * call to the COM member with the DispId shown. Most operation members return DevStat, so each
 * step of a receipt can be checked the same way, while the report and closing members return
 * resChiusura. Connection settings (serial port, baud rate, LAN address and port, model) live
 * inside the COM object and are read and written through paired get_/set_ methods. Almost every
 * argument is passed by reference in both directions, so the driver may rewrite any of them,
 * including the caller's port variable.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using BoxObjects;
using CustomDLLManager;
using Due_AxonManager;

namespace PrinterDriverV10
{
    /// <summary>
    /// ComImport with this Guid makes the runtime obtain the interface by QueryInterface for that
    /// IID. A ComImport interface is dual by default, so calls can bind through vtable slots in
    /// declaration order. Members must therefore not be reordered, inserted or removed unless the
    /// COM type library matches. FHidden only hides the interface from type-library browsers.
    /// </summary>
    [ComImport]
    [Guid("C85914B4-B02F-4A54-ACE8-071ABF46D91A")]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface FiscalDriver___v7
    {
        /// <summary>
        /// Both accessors share one DispId and form a single COM property. The setter takes its
        /// value by value, unlike the explicit set_ methods further down, which take theirs by
        /// reference.
        /// </summary>
        [DispId(1745027073)]
        tipoECR TipoStampanteFiscale { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027073)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1745027073)] [param: In] set; }

        /// <summary>
        /// This is a parameterised property getter (SpecialName). Both System.Array arguments are
        /// marshalled as SAFEARRAYs in and out, so the callee may hand back different arrays. The
        /// result is a VARIANT boxed into object.
        /// </summary>
        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_ListOfFiscalDriver([In][Out] ref Array idFiscal, [In][Out] ref Array DescrFiscal);

        /// <summary>
        /// The start and end numbers travel as doubles here, while the Ex variant below takes
        /// shorts plus a date string, so the two accept different ranges. The port is in/out and
        /// may be changed by the call.
        /// </summary>
        [DispId(1610809346)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool StampaFiscaleTrendNumero([In] double varNrPartenza, [In] double varNrArrivo, [In, Out] ref short ComPortStampante);
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool StampaFiscaleTrendNumeroEx([In][MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In] short varNrPartenza, [In] short varNrArrivo, [In, Out] ref short ComPortStampante);
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool SbloccoStampaFiscale([In, Out] ref short ComPortStampante);
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool SbloccoStampaNonFiscale();
        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool StampaFiscaleTrendData([In][MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In][MarshalAs(UnmanagedType.BStr)] string varDataArrivo, [In, Out] ref short ComPortStampante);
        /// <summary>
        /// Returns resChiusura rather than DevStat, as StampaRapportoX does, so its outcome is
        /// checked against a different enum.
        /// </summary>
        [DispId(1610809351)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        resChiusura ChiusuraFiscaleCassa([In, Out] ref short ComPortStampante);
        [DispId(1610809352)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool TestaStatoStampanteFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Both counts are passed in and out, so whatever the driver writes into them is visible to
        /// the caller afterwards. The VARIANT return has no declared element type.
        /// </summary>
        [DispId(1610809353)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetNumCaratteri([In, Out] ref short NumCaratteriFiscale, [In, Out] ref short NumCaratteriNonFiscale);
        /// <summary>
        /// All nine text lines are in/out BSTRs, and the character count and decimal precision are
        /// in/out shorts. ImpostaFormato_Ext below swaps the three top lines for one array.
        /// </summary>
        [DispId(1610809354)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato([In, Out] ref short NumeroCaratteri, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia1Top, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia2Top, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia3Top, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [In, Out] ref short PrecDecimale);

        /// <summary>
        /// Optional with DefaultParameterValue lets COM-aware callers omit the printer name and get
        /// the declared default. NonPagato is marshalled as a VARIANT_BOOL in both directions.
        /// </summary>
        [DispId(1610809355)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat InizializzaScontrino([In][Out] ref bool NonPagato, [In][Out][MarshalAs(UnmanagedType.BStr)][Optional][DefaultParameterValue("")] ref string NomestampantePrt100);

        [DispId(1610809356)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ApriTransazioneFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// The printer-name string is optional but, unlike the other optional strings here,
        /// declares no default value.
        /// </summary>
        [DispId(1610809357)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ApriTransazioneNonFiscale([In, Out] ref short ComPortStampante, [In, Out][MarshalAs(UnmanagedType.BStr), Optional] ref string NomestampantePrt100);
        [DispId(1610809358)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ChiusuraTransazioneNonFiscale();
        /// <summary>
        /// The file argument falls back to its declared default when omitted. Like every in/out
        /// BSTR, it can come back changed.
        /// </summary>
        [DispId(1610809359)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ChiusuraTransazioneFiscale([In, Out][MarshalAs(UnmanagedType.BStr), Optional, DefaultParameterValue("")] ref string Micrelec_File);
        [DispId(1610809360)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int OperazioneUltimoScontrinoStampato();
        /// <summary>
        /// The fiscal and non-fiscal barcode calls share one signature. The barcode string is
        /// in/out and the result is an untyped VARIANT.
        /// </summary>
        [DispId(1610809361)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcode([In, Out][MarshalAs(UnmanagedType.BStr)] ref string BC);
        [DispId(1610809362)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcodeNonFiscale([In, Out][MarshalAs(UnmanagedType.BStr)] ref string BC);
        /// <summary>
        /// A sale line takes the amount as a double and the descriptions and VAT code as BSTRs,
        /// plus the OperazioneNonFiscale flag. The Ext, Ext2 and CodIvaExtra variants keep these
        /// five parameters in the same order and append idReparto, then qta and varUnitario, then
        /// an extra code string. A caller moving to a richer variant therefore only adds trailing
        /// arguments.
        /// </summary>
        [DispId(1610809363)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneVendita([In, Out] ref double vartotale, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Mirrors OperazioneVendita parameter for parameter. Each Bonifico variant below has the
        /// same signature as its Vendita counterpart, so switching between them changes only the
        /// method name.
        /// </summary>
        [DispId(1610809364)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneBonifico([In, Out] ref double vartotale, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// vartotale, qta and varUnitario are three independent doubles, for example 7.5, 3 and
        /// 2.5. Nothing in the signature ties the total to quantity times unit price, so keeping
        /// them consistent depends on what the caller passes.
        /// </summary>
        [DispId(1610809365)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneVenditaExt2([In, Out] ref double vartotale, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario);
        [DispId(1610809366)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneBonificoExt2([In, Out] ref double vartotale, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario);
        [DispId(1610809367)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneVenditaExt([In, Out] ref double vartotale, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto);
        [DispId(1610809368)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneBonificoExt([In, Out] ref double vartotale, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto);
        [DispId(1610809369)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat InviaComandiParticolari([In, Out][MarshalAs(UnmanagedType.BStr)] ref string Comando);
        /// <summary>
        /// The discount amount and percentage travel as strings, not numbers, so the caller formats
        /// them before the call. The Ext form appends TipoSconto, the Totale forms mirror these
        /// two, OperazioneScontoTotaleExt2 appends isOmaggio and OperazioneScontoAddPrefix appends
        /// a prefix string.
        /// </summary>
        [DispId(1610809370)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneSconto([In, Out][MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// TipoSconto is an enum passed by reference, marshalled as its underlying integer in both
        /// directions.
        /// </summary>
        [DispId(1610809371)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneScontoExt([In, Out][MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato);
        [DispId(1610809372)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneScontoTotale([In, Out][MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale);
        [DispId(1610809373)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneScontoTotaleExt([In, Out][MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato);
        [DispId(1610809374)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneSubTotale([In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// OperazioneNonPagatoExt appends TotaleTransazione. The ReturnRifScontrino forms insert a
        /// receipt number and a DateTime after the flag. The ConDescrizione forms end with a
        /// description string.
        /// </summary>
        [DispId(1610809375)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneNonPagato([In, Out] ref double ImportoEuro, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// DataScontrino is marshalled as an OLE Automation DATE in both directions. NumScontrino,
        /// being in/out, may also be rewritten.
        /// </summary>
        [DispId(1610809376)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneNonPagatoReturnRifScontrino([In, Out] ref double ImportoEuro, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino);
        /// <summary>
        /// OperazionePagamentoValuta appends a currency string and an exchange rate.
        /// OperazionePagamentoExtended inserts a description before the flag and keeps Valuta and
        /// Cambio. OperazionePagamentoExtended2 also appends TotaleTransazione.
        /// </summary>
        [DispId(1610809377)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazionePagamento([In, Out] ref double ImportoEuro, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale);
        [DispId(1610809378)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazionePagamentoValuta([In, Out] ref double ImportoEuro, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio);
        /// <summary>
        /// Here DescrizionePagamento sits before OperazioneNonFiscale, whereas the NonPagato
        /// ConDescrizione forms put the description last. Positional calls must follow each
        /// signature exactly.
        /// </summary>
        [DispId(1610809379)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazionePagamentoExtended([In, Out] ref double ImportoEuro, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, [In, Out] ref bool OperazioneNonFiscale, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio);
        /// <summary>
        /// The two totals are marshalled as COM CURRENCY, a 64-bit integer scaled by 10,000, so at
        /// most four decimal places survive. DecimalConstant(0, 128, 0, 0, 1) encodes a default of
        /// -1 (scale 0, sign bit set, low word 1), used when a COM-aware caller omits them.
        /// </summary>
        [DispId(1610809380)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneDisplay([In, Out][MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string Testo3, [In, Out][MarshalAs(UnmanagedType.Currency), Optional, DecimalConstant(0, 128, 0u, 0u, 1u)] ref decimal TotaleScontrino, [In, Out][MarshalAs(UnmanagedType.Currency), Optional, DecimalConstant(0, 128, 0u, 0u, 1u)] ref decimal TotaleResto);
        [DispId(1610809381)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneAnnulloScontrino();
        [DispId(1610809382)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneChiusuraFiscale([In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// rsfis is passed by reference, so the driver can overwrite the caller's status. The two
        /// flags also come back through the same in/out arguments.
        /// </summary>
        [DispId(1610809383)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object TestErroreOlivetti([In, Out] ref DevStat rsfis, [In, Out] ref bool ErroreStampante, [In, Out] ref bool CartaQuasiEsaurita);
        [DispId(1610809384)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object CloseFiscalDriver();
        [DispId(1610809385)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object RipristinaAnomaliaCarta([In, Out] ref short ComPortStampante);
        /// <summary>
        /// ApriCassetto, ApriCassettoManuale, ApriCassettoManualeConTestConnessione and
        /// RistampaUltimaTransazione all take only the port by reference and return DevStat.
        /// </summary>
        [DispId(1610809386)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ApriCassetto([In, Out] ref short ComPortStampante);
        [DispId(1610809387)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat RistampaUltimaTransazione([In, Out] ref short ComPortStampante);
        [DispId(1610809388)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ApriCassettoManualeConTestConnessione([In, Out] ref short ComPortStampante);
        [DispId(1610809389)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ApriCassettoManuale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Font width and height default to 1 when omitted. Prezzo is a string, so price formatting
        /// happens before the call. The NAccr, descriptive, Fondo and Promo line writers end with
        /// the same two optional font shorts.
        /// </summary>
        [DispId(1610809390)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ScriviRigaNonFiscale([In, Out][MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [In, Out, Optional, DefaultParameterValue((short)1)] ref short LarghezzaFont, [In, Out, Optional, DefaultParameterValue((short)1)] ref short AltezzaFont);
        [DispId(1610809391)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ScriviRigaNonFiscaleNAccr([In, Out][MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [In, Out, Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        [DispId(1610809392)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ScriviRigaDescrittivaFiscale([In, Out][MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        [DispId(1610809393)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ScriviRigaDescrittivaFiscaleFondo([In, Out][MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        /// <summary>
        /// Takes a row number as a leading short before the text, unlike the other descriptive line
        /// writers.
        /// </summary>
        [DispId(1610809394)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ScriviRigaDescrittivaFiscalePromo([In, Out] ref short riga, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string testo, [In, Out, Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        [DispId(1610809395)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat SetDataOraPrinter([In, Out] ref short ComPortStampante);
        /// <summary>
        /// In C# the default prefix literal's doubled backslash is one character, so the driver
        /// receives a single backslash between the two labels. Like the font sizes, the prefix is
        /// in/out.
        /// </summary>
        [DispId(1610809399)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat ScriviCodiceFiscalePartitaIva([In, Out][MarshalAs(UnmanagedType.BStr)] ref string CF_PIVA, [In, Out, Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100, [In, Out, Optional, DefaultParameterValue("C.F.\\P.IVA: ")][MarshalAs(UnmanagedType.BStr)] ref string prefissoCFPIVA);
        /// <summary>
        /// Both the flag and the database name are passed in and out, so either may be rewritten by
        /// the driver.
        /// </summary>
        [DispId(1610809400)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SetMultiAzienda([In, Out] ref bool isMultiAzienda, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);

        /// <summary>
        /// get_isLanMode and set_isLanMode share one DispId and together make one COM property.
        /// They are declared as methods because the setter takes its value by reference, which a C#
        /// property accessor cannot express, so set_isLanMode must be called with a variable.
        /// lanMode_IP, modello, lanMode_Port, COMmode_BaudRate and COMmode_ComPort follow the same
        /// pattern.
        /// </summary>
        [DispId(1745027133)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_isLanMode();
        [DispId(1745027133)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_isLanMode([In][Out] ref bool p0);
        [DispId(1745027132)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_IP();
        [DispId(1745027132)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_lanMode_IP([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(1745027131)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_modello();
        [DispId(1745027131)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_modello([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// The LAN port and baud rate are held as BSTRs, while the serial port below is a short, so
        /// numeric values must be turned into strings before setting them here.
        /// </summary>
        [DispId(1745027130)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_Port();
        [DispId(1745027130)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_lanMode_Port([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(1745027129)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_COMmode_BaudRate();
        [DispId(1745027129)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_COMmode_BaudRate([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// Returns the printer state as a BSTR rather than a DevStat, so the caller reads a text
        /// result.
        /// </summary>
        [DispId(1610809409)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getStatoStampanteFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// PLUForSend travels as an interface pointer by reference, so the driver may hand back a
        /// different object. cancelPreviousPLU is in/out as well.
        /// </summary>
        [DispId(1610809410)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool SendPLU([In, Out] ref short ComPortStampante, [In, Out][MarshalAs(UnmanagedType.Interface)] ref PLUForSend my_PluForSend, [In, Out] ref bool cancelPreviousPLU);
        /// <summary>
        /// The path and the closing flag are both in/out beside the bool result, so the caller's
        /// values may change.
        /// </summary>
        [DispId(1610809411)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool GetVenditeFromECR([In, Out] ref short ComPortStampante, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string pathFileVendite, [In, Out] ref bool isEseguiChiusuraFiscale);
        /// <summary>
        /// Same parameters as OperazionePagamentoExtended, with TotaleTransazione appended as an
        /// in/out double.
        /// </summary>
        [DispId(1610809412)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazionePagamentoExtended2([In, Out] ref double ImportoEuro, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, [In, Out] ref bool OperazioneNonFiscale, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio, [In, Out] ref double TotaleTransazione);

        /// <summary>
        /// An interface-valued property marshalled as an interface pointer in both directions.
        /// Assigning it hands the COM object the AxonManager instance.
        /// </summary>
        [DispId(1073938508)]
        AxonManager axnPrinter { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1073938508)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1073938508)] [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// The serial port is a short, the same type as the ComPortStampante argument the operation
        /// methods take by reference.
        /// </summary>
        [DispId(1745027141)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        short get_COMmode_ComPort();
        [DispId(1745027141)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_COMmode_ComPort([In][Out] ref short p0);

        /// <summary>
        /// Adds isOmaggio after TipoSconto. The other parameters match OperazioneScontoTotaleExt
        /// exactly.
        /// </summary>
        [DispId(1610809415)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneScontoTotaleExt2([In, Out][MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato, [In, Out] ref bool isOmaggio);
        /// <summary>
        /// Same parameters as OperazioneNonPagato plus a trailing TotaleTransazione double, which
        /// can be rewritten.
        /// </summary>
        [DispId(1610809416)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneNonPagatoExt([In, Out] ref double ImportoEuro, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref double TotaleTransazione);
        /// <summary>
        /// Combines the receipt number and date of the ReturnRifScontrino form with the trailing
        /// TotaleTransazione of the Ext form.
        /// </summary>
        [DispId(1610809417)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneNonPagatoReturnRifScontrinoExt([In, Out] ref double ImportoEuro, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino, [In, Out] ref double TotaleTransazione);

        /// <summary>
        /// Returns a single BSTR with no parameters, so any list structure inside it is left to the
        /// caller to parse.
        /// </summary>
        [DispId(1610809421)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getListOfModelsByTipoECR();
        /// <summary>
        /// The document number is a short, so values above 32767 cannot be passed. The date is
        /// marshalled as an OLE DATE.
        /// </summary>
        [DispId(1610809423)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool RistampaFatturaDaGDFE([In, Out] ref short ComPortStampante, [In, Out] ref short numeroDocumento, [In, Out] ref DateTime dataDocumento);
        /// <summary>
        /// vetRigheCortesia replaces the three separate top lines of ImpostaFormato with one
        /// SAFEARRAY, so the top-line count is not fixed at three. The bottom lines remain three
        /// separate strings.
        /// </summary>
        [DispId(1610809425)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato_Ext([In, Out] ref short NumeroCaratteri, [In, Out] ref Array vetRigheCortesia, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [In, Out] ref short PrecDecimale);

        /// <summary>
        /// Another interface-valued property. The CustomKube_Scontrino pointer is marshalled as an
        /// interface in both directions.
        /// </summary>
        [DispId(1073938521)]
        CustomKube_Scontrino CustomManager { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1073938521)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(1073938521)] [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// TotaliDelGiorno is filled through an interface pointer passed by reference. descrEsito
        /// returns a text description next to the bool result.
        /// </summary>
        [DispId(1610809429)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool getTotaliDelGiorno([In, Out] ref short ComPORT, [In, Out][MarshalAs(UnmanagedType.Interface)] ref TotaliDelGiorno TotaliGiornalieri, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string descrEsito);
        /// <summary>
        /// Same as OperazioneVenditaExt2 with a final extra code string.
        /// </summary>
        [DispId(1610809431)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneVenditaCodIvaExtra([In, Out] ref double vartotale, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string codiceIvaExtra);
        [DispId(1610809432)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneBonificoCodIvaExtra([In, Out] ref double vartotale, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string codIvaExtra);
        [DispId(1610809434)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneScontoAddPrefix([In, Out][MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string sPrefix);
        [DispId(1610809436)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneNonPagatoConDescrizione([In, Out] ref double ImportoEuro, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out][Optional][DefaultParameterValue("")][MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);
        [DispId(1610809437)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        DevStat OperazioneNonPagatoReturnRifScontrinoConDescrizione([In, Out] ref double ImportoEuro, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);
        /// <summary>
        /// kRapportoX is an enum passed by reference. strEsito carries a text result next to the
        /// resChiusura return.
        /// </summary>
        [DispId(1610809441)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        resChiusura StampaRapportoX([In, Out] ref short ComPortStampante, [In, Out] ref kRapportoX tipoRapporto, [In, Out][MarshalAs(UnmanagedType.BStr)] ref string strEsito);
        /// <summary>
        /// retTotali is marshalled as a SAFEARRAY of VT_RECORD whose element type is
        /// TotaliPerReparto, so after the call the array holds TotaliPerReparto values. NumLetture
        /// is in/out beside it.
        /// </summary>
        [DispId(1610809445)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool getTotaliPerReparto([In, Out] ref short ComPORT, [In, Out][MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(TotaliPerReparto))] ref Array retTotali, [In, Out] ref short NumLetture);
        /// <summary>
        /// Declares the same TotaliPerReparto record type as getTotaliPerReparto, so both results
        /// can be read with the same code. retNumLetture plays the role that NumLetture plays
        /// there.
        /// </summary>
        [DispId(1610809446)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool getTotaliPerIncasso([In, Out] ref short ComPORT, [In, Out][MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(TotaliPerReparto))] ref Array retTotali, [In, Out] ref short retNumLetture);
    }
}
