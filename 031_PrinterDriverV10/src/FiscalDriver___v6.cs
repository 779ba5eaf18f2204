/*
 * Declares a hidden COM interface, identified by its Guid, through which managed code drives a
 * fiscal printer component. Its members cover receipt setup and transactions, sale, discount,
 * payment and unpaid lines, drawer and display commands, fiscal reports and connection settings.
 * No member has a managed body: the runtime forwards each call through the imported interface to
 * the COM object that implements it, and the interface imposes no order between calls. Most
 * parameters are refs marked In and Out, so values travel to the component and whatever it writes
 * back lands in the caller's variables. Strings cross as BSTR and object results as VARIANT.
 */
namespace PrinterDriverV10 {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    /// <summary>
    /// Classe di stampa per stampanti fiscali
    /// </summary>
    [ComImport()]
    [Guid("6FFF54AF-5A72-4C3E-A773-024A009444A1")]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface FiscalDriver___v6 {
        
        /// <summary>
        /// Exposed as a real C# property, unlike the connection settings further down, which appear
        /// as explicit get_/set_ method pairs. Both accessors carry the same DispId, which is how a
        /// late-bound IDispatch caller sees them as one property. The value is the tipoECR enum,
        /// which marshals as its underlying integer. No range check happens on the managed side, so
        /// a number cast to tipoECR that is not one of its defined members still reaches the
        /// component.
        /// </summary>
        [DispId(1745027073)]
        PrinterDriverV10.tipoECR TipoStampanteFiscale {
            // Getter. InternalCall with the Runtime code type means there is no managed body. Each
            // read makes a COM call, so the result is whatever the component reports at that
            // moment rather than a cached managed field.
            [DispId(1745027073)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            // Setter. The [param: In] marks the value as input only, so nothing is copied back to
            // the caller, unlike the set_ methods below whose ref parameter is In and Out. It
            // shares the getter's DispId; changing either DispId without the other would split the
            // property for late-bound callers.
            [DispId(1745027073)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Read-only parameterised property. IndexerName makes the underlying member name
        /// ListOfFiscalDriver instead of the default Item, which is the name seen through
        /// reflection and by other .NET languages; C# callers still use bracket syntax, driver[ids,
        /// descriptions]. Both arrays are passed by value but marked In and Out. Their contents are
        /// marshaled to the component and copied back afterwards, so the call can fill them as well
        /// as return a result.
        /// </summary>
        [DispId(1745027072)]
        [IndexerName("ListOfFiscalDriver")]
        object this[
            [In()]
            [Out()]
            System.Array idFiscal, 
            [In()]
            [Out()]
            System.Array DescrFiscal] {
            // Getter only; with no setter, assigning through the indexer does not compile. The
            // object result is marshaled as a VARIANT (UnmanagedType.Struct), so its runtime type
            // depends on what the component puts in it, and callers must test or cast it rather
            // than assume a type. It shares the indexer's DispId.
            [DispId(1745027072)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
        }
        /// <summary>
        /// Chiamata per eseguire la Stampa di Memoria Fiscale
        /// </summary>
        /// <param name="varNrPartenza">numero z di partenza</param>
        /// <param name="varNrArrivo">numero z di fine periodo</param>
        /// <returns>true se ok</returns>
        [DispId(1610809346)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool StampaFiscaleTrendNumero(
            [In()] double varNrPartenza, 
            [In()] double varNrArrivo, 
            [In()]
            [Out()]
            ref short ComPortStampante);
        /// <summary>
        /// Stampa Fiscale Trend numerico estesa (CON DATA DI PARTENZA)
        /// </summary>
        /// <param name="varDataPartenza">(string) aammgg</param>
        /// <param name="varNrPartenza">(int)</param>
        /// <param name="varNrArrivo">(int)</param>
        /// <returns>True se eseguita</returns>
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool StampaFiscaleTrendNumeroEx(
            [In()]
            [MarshalAs(UnmanagedType.BStr)] string varDataPartenza, 
            [In()] short varNrPartenza, 
            [In()] short varNrArrivo, 
            [In()]
            [Out()]
            ref short ComPortStampante);
        /// <summary>
        /// Chiamata per eseguire lo Sblocco Emergenza Stampante Fiscale
        /// </summary>
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SbloccoStampaFiscale(
            [In()]
            [Out()]
            ref short ComPortStampante);
        /// <summary>
        /// Chiamata per eseguire lo Sblocco Emergenza Stampante Non Fiscale
        /// </summary>
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SbloccoStampaNonFiscale();
        /// <summary>
        /// Stampa Fiscale Trend (con data)
        /// </summary>
        /// <param name="varDataPartenza">data di partenza</param>
        /// <param name="varDataArrivo">data finale</param>
        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool StampaFiscaleTrendData(
            [In()]
            [MarshalAs(UnmanagedType.BStr)] string varDataPartenza, 
            [In()]
            [MarshalAs(UnmanagedType.BStr)] string varDataArrivo, 
            [In()]
            [Out()]
            ref short ComPortStampante);
        /// <summary>
        /// Chiamata per eseguire la Chiusura Fiscale di Cassa
        /// </summary>
        /// <returns>1 -> ok  ; 2 -> esci senza eseguire</returns>
        [DispId(1610809351)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        PrinterDriverV10.resChiusura ChiusuraFiscaleCassa(
            [In()]
            [Out()]
            ref short ComPortStampante);
        /// <summary>
        /// Chiamata per eseguire il TEST di sola connessione alla stampante fisale
        /// </summary>
        /// <returns>true se ok</returns>
        [DispId(1610809352)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool TestaStatoStampanteFiscale(
            [In()]
            [Out()]
            ref short ComPortStampante);
        /// <summary>
        /// Chiamata per eseguire la lettura dei Caratteri Fiscale e Non Fiscale Disponibili
        /// </summary>
        /// <returns>String formato = varCrtF + "||" + varCrtNonF</returns>
        [DispId(1610809353)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetNumCaratteri(
            [In()]
            [Out()]
            ref short NumCaratteriFiscale, 
            [In()]
            [Out()]
            ref short NumCaratteriNonFiscale);
        /// <summary>
        /// Imposta numero di caratteri fiscali
        /// </summary>
        [DispId(1610809354)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato(
            [In()]
            [Out()]
            ref short NumeroCaratteri, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia1Top, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia2Top, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia3Top, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, 
            [In()]
            [Out()]
            ref short PrecDecimale);
        /// <summary>
        /// Chiamata per Inizializzare uno Scontrino Fiscale o Non Fiscale
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809355)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat InizializzaScontrino(
            [In()]
            [Out()]
            ref bool NonPagato, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue("")]
            [MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);
        /// <summary>
        /// Chiamata per aprire la transazione Fiscale
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809356)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat ApriTransazioneFiscale(
            [In()]
            [Out()]
            ref short ComPortStampante);
        /// <summary>
        /// Chiamata per aprire la transazione Non Fiscale
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809357)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat ApriTransazioneNonFiscale(
            [In()]
            [Out()]
            ref short ComPortStampante, 
            [In()]
            [Out()]
            [Optional()]
            [MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);
        /// <summary>
        /// Chiamata per chiudere la transazione Non Fiscale
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809358)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat ChiusuraTransazioneNonFiscale();
        /// <summary>
        /// Chiamata per chiudere la transazione Fiscale
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809359)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat ChiusuraTransazioneFiscale(
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue("")]
            [MarshalAs(UnmanagedType.BStr)] ref string Micrelec_File);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Ultimo Scontrino Stampato
        /// </summary>
        [DispId(1610809360)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int OperazioneUltimoScontrinoStampato();
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Stampa Barcode
        /// </summary>
        /// <param name="BC">string</param>
        [DispId(1610809361)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcode(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string BC);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Stampa Barcode NON Fiscale
        /// </summary>
        /// <param name="BC">string</param>
        [DispId(1610809362)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcodeNonFiscale(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string BC);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Vendita
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809363)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneVendita(
            [In()]
            [Out()]
            ref double vartotale, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Inserimento Importo di Bonifico
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809364)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneBonifico(
            [In()]
            [Out()]
            ref double vartotale, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale);
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809365)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneVenditaExt2(
            [In()]
            [Out()]
            ref double vartotale, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            ref int idReparto, 
            [In()]
            [Out()]
            ref double qta, 
            [In()]
            [Out()]
            ref double varUnitario);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Bonifico
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809366)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneBonificoExt2(
            [In()]
            [Out()]
            ref double vartotale, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            ref int idReparto, 
            [In()]
            [Out()]
            ref double qta, 
            [In()]
            [Out()]
            ref double varUnitario);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Vendita
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809367)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneVenditaExt(
            [In()]
            [Out()]
            ref double vartotale, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            ref int idReparto);
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809368)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneBonificoExt(
            [In()]
            [Out()]
            ref double vartotale, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            ref int idReparto);
        /// <summary>
        /// Chiamata per eseguire comandi particolari
        /// </summary>
        /// <param name="Comando">comando fix</param>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809369)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat InviaComandiParticolari(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Comando);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Sconto
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809370)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneSconto(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale);
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809371)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneScontoExt(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            ref PrinterDriverV10.TipoSconto TipoScontoApplicato);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Sconto Totale
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809372)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneScontoTotale(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale);
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809373)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneScontoTotaleExt(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            ref PrinterDriverV10.TipoSconto TipoScontoApplicato);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Subtotale
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809374)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneSubTotale(
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Non Pagato
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809375)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneNonPagato(
            [In()]
            [Out()]
            ref double ImportoEuro, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Non Pagato
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809376)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrino(
            [In()]
            [Out()]
            ref double ImportoEuro, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            ref int NumScontrino, 
            [In()]
            [Out()]
            ref System.DateTime DataScontrino);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Pagamento
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809377)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazionePagamento(
            [In()]
            [Out()]
            ref double ImportoEuro, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Pagamento Indicando la Valuta
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809378)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazionePagamentoValuta(
            [In()]
            [Out()]
            ref double ImportoEuro, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Valuta, 
            [In()]
            [Out()]
            ref double Cambio);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Pagamento Indicando la Valuta e la descrizione
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809379)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazionePagamentoExtended(
            [In()]
            [Out()]
            ref double ImportoEuro, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Valuta, 
            [In()]
            [Out()]
            ref double Cambio);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Display
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809380)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneDisplay(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Testo1, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Testo2, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Testo3, 
            [In()]
            [Out()]
            [Optional()]
            [MarshalAs(UnmanagedType.Currency)] [DecimalConstant(0, 128, 0, 0, 1)] 
            ref decimal TotaleScontrino, 
            [In()]
            [Out()]
            [Optional()]
            [MarshalAs(UnmanagedType.Currency)] [DecimalConstant(0, 128, 0, 0, 1)] 
            ref decimal TotaleResto);
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Annullo di uno Scontrino
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809381)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneAnnulloScontrino();
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Chiusura Fiscale
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809382)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneChiusuraFiscale(
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale);
        /// <summary>
        /// Chiamata Test metodo legacy per Olivetti
        /// </summary>
        [DispId(1610809383)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object TestErroreOlivetti(
            [In()]
            [Out()]
            ref BoxObjects.DevStat rsfis, 
            [In()]
            [Out()]
            ref bool ErroreStampante, 
            [In()]
            [Out()]
            ref bool CartaQuasiEsaurita);
        /// <summary>
        /// Per stampanti non fiscali chiamare in chiusura turno
        /// </summary>
        [DispId(1610809384)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object CloseFiscalDriver();
        /// <summary>
        /// Chiamata per eseguire l'Operazione di Ripristino Anomalia Carta
        /// </summary>
        [DispId(1610809385)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object RipristinaAnomaliaCarta(
            [In()]
            [Out()]
            ref short ComPortStampante);
        /// <summary>
        /// Chiamata per aprire il cassetto con TEST Connessione
        /// </summary>
        [DispId(1610809386)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat ApriCassetto(
            [In()]
            [Out()]
            ref short ComPortStampante);
        /// <summary>
        /// Chiamata per ristampare l'ultima Transazione
        /// </summary>
        [DispId(1610809387)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat RistampaUltimaTransazione(
            [In()]
            [Out()]
            ref short ComPortStampante);
        /// <summary>
        /// Chiamata per aprire il cassetto manuale con TEST Connessione
        /// </summary>
        [DispId(1610809388)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat ApriCassettoManualeConTestConnessione(
            [In()]
            [Out()]
            ref short ComPortStampante);
        /// <summary>
        /// Chiamata per aprire il cassetto manuale
        /// </summary>
        [DispId(1610809389)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat ApriCassettoManuale(
            [In()]
            [Out()]
            ref short ComPortStampante);
        /// <summary>
        /// Chiamata per scrivere una riga di testo NON Fiscale
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809390)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat ScriviRigaNonFiscale(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Testo1, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Testo2, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Prezzo, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue((short)1)]
            ref short LarghezzaFont, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue((short)1)]
            ref short AltezzaFont);
        /// <summary>
        ///     Chiamata per scrivere una riga di testo NON Fiscale con Return dell'accrescimento
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809391)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat ScriviRigaNonFiscaleNAccr(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Testo1, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Testo2, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Prezzo, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue((short)1)]
            ref short LarghezzaFontPrt100, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue((short)1)]
            ref short AltezzaFontPrt100);
        /// <summary>
        /// Chiamata per scrivere una riga di testo fiscale descrittiva
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809392)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscale(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Testo1, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue((short)1)]
            ref short LarghezzaFontPrt100, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue((short)1)]
            ref short AltezzaFontPrt100);
        /// <summary>
        /// Chiamata per scrivere una riga di testo fiscale descrittiva a fondo scontrino
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809393)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscaleFondo(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Testo1, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue((short)1)]
            ref short LarghezzaFontPrt100, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue((short)1)]
            ref short AltezzaFontPrt100);
        /// <summary>
        /// Chiamata per scrivere una riga fiscale promozionale fuori o dentro lo scontrino 
        /// </summary>
        [DispId(1610809394)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscalePromo(
            [In()]
            [Out()]
            ref short riga, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string testo, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue((short)1)]
            ref short LarghezzaFontPrt100, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue((short)1)]
            ref short AltezzaFontPrt100);
        /// <summary>
        /// Metodo per il settaggio della data e ora del Registratore di Cassa
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809395)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat SetDataOraPrinter(
            [In()]
            [Out()]
            ref short ComPortStampante);
        /// <summary>
        /// Chiamata per scrivere la riga di Codice Fiscale\Partita IVA Fiscale
        /// </summary>
        /// <returns>BoxObjects.DevStat</returns>
        [DispId(1610809399)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat ScriviCodiceFiscalePartitaIva(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string CF_PIVA, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue((short)1)]
            ref short LarghezzaFontPrt100, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue((short)1)]
            ref short AltezzaFontPrt100, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue("C.F.\\P.IVA: ")]
            [MarshalAs(UnmanagedType.BStr)] ref string prefissoCFPIVA);
        /// <summary>
        /// Chiamata per passare un'info relativa alla multiazienda e al nome del database
        /// </summary>
        [DispId(1610809400)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SetMultiAzienda(
            [In()]
            [Out()]
            ref bool isMultiAzienda, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);
        
        /// <summary>
        /// This connection flag is exposed as an explicit get_ method marked SpecialName instead of
        /// a C# property, so C# code calls get_isLanMode() directly. It shares its DispId with
        /// set_isLanMode, the pair a late-bound caller sees as one property. The COM boolean coming
        /// back is converted by the marshaler to true or false.
        /// </summary>
        [DispId(1745027133)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        bool get_isLanMode();
        
        /// <summary>
        /// The new flag value is passed by reference, marked In and Out, and the caller's variable
        /// holds whatever the component leaves in it after the call. In COM interop a bool
        /// parameter defaults to VARIANT_BOOL, where true travels as -1 and false as 0. A C# caller
        /// may pass a literal only because the compiler allows omitting ref on COM interfaces; it
        /// then passes a temporary, and any value written back is lost.
        /// </summary>
        [DispId(1745027133)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        void set_isLanMode(
            [In()]
            [Out()]
            ref bool p0);
        
        /// <summary>
        /// Returns the stored network address as a BSTR, which the marshaler converts to a managed
        /// string and frees. A null BSTR becomes a null string, so callers should handle null
        /// before using the text.
        /// </summary>
        [DispId(1745027132)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_IP();
        
        /// <summary>
        /// Sets the network address. The string goes by reference as a BSTR in both directions, so
        /// the component may rewrite it and the caller's variable then holds the rewritten text.
        /// The declaration does no format check; any string marshals.
        /// </summary>
        [DispId(1745027132)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        void set_lanMode_IP(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string p0);
        
        /// <summary>
        /// Getter for the model name, returned as a BSTR converted to a managed string. It pairs
        /// with set_modello through the shared DispId. getListOfModelsByTipoECR lower down also
        /// returns model-related text as a single BSTR rather than a typed list.
        /// </summary>
        [DispId(1745027131)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_modello();
        
        /// <summary>
        /// Stores the model name. The parameter is a ref BSTR marked In and Out, so the caller's
        /// variable can come back holding a different string; keep a copy if the original text is
        /// needed after the call.
        /// </summary>
        [DispId(1745027131)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        void set_modello(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string p0);
        
        /// <summary>
        /// The network port is carried as a string, not a number. get_lanMode_Port returns a BSTR,
        /// so a caller that wants an integer must parse it and handle text that does not parse.
        /// </summary>
        [DispId(1745027130)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_lanMode_Port();
        
        /// <summary>
        /// Setter for the port. The declaration accepts any string, "4000" and "abc" alike, and
        /// nothing on the managed side converts or validates it before it reaches the component.
        /// The ref In and Out parameter means the variable may come back changed.
        /// </summary>
        [DispId(1745027130)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        void set_lanMode_Port(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string p0);
        
        /// <summary>
        /// Serial speed is also a string here, so a caller reading it gets text, not an int. The
        /// serial port number, by contrast, is a short through get_COMmode_ComPort, so the two
        /// serial settings use different types and need different handling.
        /// </summary>
        [DispId(1745027129)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_COMmode_BaudRate();
        
        /// <summary>
        /// Passes the baud rate text by reference in both directions. A caller converting from an
        /// int gets plain digits, for example 9600.ToString() yields "9600". The declaration itself
        /// applies no numeric conversion, so whatever string is given is what the component
        /// receives.
        /// </summary>
        [DispId(1745027129)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        void set_COMmode_BaudRate(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// Ritorna una stringa contenente un la descrizione dello stato fiscale del ECR
        /// </summary>
        /// <returns>Descrizione</returns>
        [DispId(1610809409)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getStatoStampanteFiscale(
            [In()]
            [Out()]
            ref short ComPortStampante);
        
        /// <summary>
        /// Takes the port short, a PLUForSend object and a cancelPreviousPLU flag, all ref In and
        /// Out. The PLUForSend travels as a COM interface pointer. Because it is ref, the component
        /// may hand back a different object, so re-read the variable after the call. The result is
        /// a VARIANT_BOOL that the marshaler maps to a managed bool.
        /// </summary>
        [DispId(1610809410)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool SendPLU(
            [In()]
            [Out()]
            ref short ComPortStampante, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.Interface)] ref PrinterDriverV10.PLUForSend my_PluForSend, 
            [In()]
            [Out()]
            ref bool cancelPreviousPLU);
        /// <summary>
        /// Takes a file path as a BSTR and the isEseguiChiusuraFiscale flag. Both are ref In and
        /// Out, so the path variable may be rewritten by the component. To this declaration the
        /// path is only a string: nothing checks that it exists or is well formed before the call.
        /// Like SendPLU, the result is a VARIANT_BOOL mapped to bool.
        /// </summary>
        [DispId(1610809411)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool GetVenditeFromECR(
            [In()]
            [Out()]
            ref short ComPortStampante, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string pathFileVendite, 
            [In()]
            [Out()]
            ref bool isEseguiChiusuraFiscale);
        /// <summary>
        /// Same parameters, in the same order, as OperazionePagamentoExtended, with one more ref
        /// double, TotaleTransazione, appended at the end. As a distinct method with its own DispId
        /// it leaves callers of the older method unaffected. New callers pass a variable so the
        /// total can come back. Amounts are doubles, so a value like 0.1 is not exact in binary;
        /// round before comparing.
        /// </summary>
        [DispId(1610809412)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazionePagamentoExtended2(
            [In()]
            [Out()]
            ref double ImportoEuro, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string Valuta, 
            [In()]
            [Out()]
            ref double Cambio, 
            [In()]
            [Out()]
            ref double TotaleTransazione);
        
        /// <summary>
        /// Property carrying a Due_AxonManager.AxonManager object. Unlike the connection settings
        /// it is a real C# property with both accessors, each marked to marshal the value as a COM
        /// interface pointer and both sharing one DispId.
        /// </summary>
        [DispId(1073938508)]
        Due_AxonManager.AxonManager axnPrinter {
            // Returns the interface pointer wrapped in a runtime callable wrapper. If the
            // component holds no object, the result is null, so test it before use.
            [DispId(1073938508)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            // Setter passes the object in only, as an interface pointer; nothing is copied back to
            // the caller. A managed object assigned here must be exposable to COM as that
            // interface, otherwise the call fails.
            [DispId(1073938508)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// The serial port number is a short, so it ranges from -32768 to 32767. A larger int cast
        /// to short wraps in unchecked code; for example, (short)40000 becomes -25536 and reaches
        /// the component as that negative value.
        /// </summary>
        [DispId(1745027141)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        short get_COMmode_ComPort();
        
        /// <summary>
        /// Setter takes the short by ref In and Out, matching the ComPortStampante pattern used by
        /// many methods above. The caller's variable reflects whatever the component leaves in it
        /// when the call returns.
        /// </summary>
        [DispId(1745027141)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [SpecialName]
        void set_COMmode_ComPort(
            [In()]
            [Out()]
            ref short p0);
        /// <summary>
        /// Same as OperazioneScontoTotaleExt with a trailing ref bool isOmaggio. The discount
        /// amount and percentage travel as strings, not numbers, so the caller chooses their text
        /// format, including the decimal separator; the declaration converts nothing. TipoSconto is
        /// an enum passed by ref, so it marshals as its underlying integer and can come back
        /// changed.
        /// </summary>
        [DispId(1610809415)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneScontoTotaleExt2(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            ref PrinterDriverV10.TipoSconto TipoScontoApplicato, 
            [In()]
            [Out()]
            ref bool isOmaggio);
        /// <summary>
        /// OperazioneNonPagato plus a final ref double TotaleTransazione. The amount is a double
        /// named ImportoEuro, while the payment type id is a string, so an id of 3 has to be passed
        /// as "3". All four values are refs and can be overwritten by the component.
        /// </summary>
        [DispId(1610809416)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneNonPagatoExt(
            [In()]
            [Out()]
            ref double ImportoEuro, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            ref double TotaleTransazione);
        /// <summary>
        /// OperazioneNonPagatoReturnRifScontrino with TotaleTransazione appended. NumScontrino (an
        /// int) and DataScontrino are refs, so the component can write a receipt number and date
        /// back into the caller's variables. A DateTime crosses COM as an OLE Automation DATE, a
        /// double of days and day fractions, so precision finer than about a millisecond does not
        /// survive the round trip.
        /// </summary>
        [DispId(1610809417)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoExt(
            [In()]
            [Out()]
            ref double ImportoEuro, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            ref int NumScontrino, 
            [In()]
            [Out()]
            ref System.DateTime DataScontrino, 
            [In()]
            [Out()]
            ref double TotaleTransazione);
        /// <summary>
        /// Takes no argument and returns a single BSTR, so whatever the result depends on cannot
        /// come from the call itself. The result is one string, not an array; any list inside it
        /// has a separator format the caller must know in order to split it.
        /// </summary>
        [DispId(1610809421)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getListOfModelsByTipoECR();
        /// <summary>
        /// Chiamata per ristampare la fattura FE
        /// </summary>
        [DispId(1610809423)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool RistampaFatturaDaGDFE(
            [In()]
            [Out()]
            ref short ComPortStampante, 
            [In()]
            [Out()]
            ref short numeroDocumento, 
            [In()]
            [Out()]
            ref System.DateTime dataDocumento);
        /// <summary>
        /// Variant of ImpostaFormato that replaces the three separate ...Top courtesy strings with
        /// one ref System.Array, vetRigheCortesia. The remaining parameters keep ImpostaFormato's
        /// order, from RigaIntestNonPagato to PrecDecimale. Because the array is ref, the component
        /// can replace it with a different array, so read the variable again after the call. The
        /// result is a VARIANT returned as object.
        /// </summary>
        [DispId(1610809425)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato_Ext(
            [In()]
            [Out()]
            ref short NumeroCaratteri, 
            [In()]
            [Out()]
            ref System.Array vetRigheCortesia, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, 
            [In()]
            [Out()]
            ref short PrecDecimale);
        
        /// <summary>
        /// Property holding a CustomDLLManager.CustomKube_Scontrino object, declared the same way
        /// as axnPrinter: a C# property with interface marshaling on both accessors and one DispId
        /// shared by get and set.
        /// </summary>
        [DispId(1073938521)]
        CustomDLLManager.CustomKube_Scontrino CustomManager {
            // Getter returns the interface wrapped for managed use, or null when the component
            // holds none.
            [DispId(1073938521)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            // Setter passes the interface pointer in only, so nothing is copied back and the
            // caller's reference stays as it was.
            [DispId(1073938521)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        /// <summary>
        /// Method che ritorna i totali giornalieri esclusi i non fiscale e movimenti in contanti
        /// </summary>
        [DispId(1610809429)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool getTotaliDelGiorno(
            [In()]
            [Out()]
            ref short ComPORT, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.Interface)] ref PrinterDriverV10.TotaliDelGiorno TotaliGiornalieri, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string descrEsito);
        /// <summary>
        /// Same parameters as OperazioneVenditaExt2, in the same order, plus a trailing BSTR
        /// codiceIvaExtra. Quantity, unit price and total are three separate doubles, and nothing
        /// here links them. Passing qta 2, varUnitario 1.5 and vartotale 3.0 is arithmetically
        /// consistent, but 2, 1.5 and 4.0 would marshal just as well. Both aliquotaIva and
        /// codiceIvaExtra are strings.
        /// </summary>
        [DispId(1610809431)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneVenditaCodIvaExtra(
            [In()]
            [Out()]
            ref double vartotale, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            ref int idReparto, 
            [In()]
            [Out()]
            ref double qta, 
            [In()]
            [Out()]
            ref double varUnitario, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string codiceIvaExtra);
        /// <summary>
        /// Counterpart of OperazioneVenditaCodIvaExtra with the same parameter order; only the last
        /// parameter is spelled codIvaExtra rather than codiceIvaExtra. Parameter names do not
        /// affect COM calls by position, but C# named arguments must use each method's exact
        /// spelling, so code switching between the two must rename that argument.
        /// </summary>
        [DispId(1610809432)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneBonificoCodIvaExtra(
            [In()]
            [Out()]
            ref double vartotale, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            ref int idReparto, 
            [In()]
            [Out()]
            ref double qta, 
            [In()]
            [Out()]
            ref double varUnitario, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string codIvaExtra);
        /// <summary>
        /// OperazioneScontoExt with an extra trailing BSTR sPrefix. It extends OperazioneScontoExt,
        /// not OperazioneScontoTotaleExt. Both share the same first four parameter types, so a call
        /// written for one compiles silently against the other; check the method name when editing
        /// call sites.
        /// </summary>
        [DispId(1610809434)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneScontoAddPrefix(
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            ref PrinterDriverV10.TipoSconto TipoScontoApplicato, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string sPrefix);
        /// <summary>
        /// OperazioneNonPagato with an extra DescrizionePagamento string marked Optional with a
        /// default. On this COM interface a C# caller may leave it out, and the compiler then
        /// supplies the default. The first three parameters match OperazioneNonPagato exactly.
        /// </summary>
        [DispId(1610809436)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneNonPagatoConDescrizione(
            [In()]
            [Out()]
            ref double ImportoEuro, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            [Optional()]
            [DefaultParameterValue("")]
            [MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);
        /// <summary>
        /// OperazioneNonPagatoReturnRifScontrino with DescrizionePagamento added. Unlike in the
        /// method above, the description here is not optional, so every call must supply it.
        /// NumScontrino and DataScontrino are refs and can be written back by the component.
        /// </summary>
        [DispId(1610809437)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoConDescrizione(
            [In()]
            [Out()]
            ref double ImportoEuro, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, 
            [In()]
            [Out()]
            ref bool OperazioneNonFiscale, 
            [In()]
            [Out()]
            ref int NumScontrino, 
            [In()]
            [Out()]
            ref System.DateTime DataScontrino, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);
        /// <summary>
        /// Returns the same resChiusura enum as ChiusuraFiscaleCassa. tipoRapporto is a kRapportoX
        /// enum passed by ref, and strEsito is a ref BSTR in both directions, so the caller can
        /// read text the component writes into it after the call. Pass a variable rather than a
        /// literal if that text is wanted; a literal is sent as a temporary and the result is lost.
        /// </summary>
        [DispId(1610809441)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        PrinterDriverV10.resChiusura StampaRapportoX(
            [In()]
            [Out()]
            ref short ComPortStampante, 
            [In()]
            [Out()]
            ref PrinterDriverV10.kRapportoX tipoRapporto, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.BStr)] ref string strEsito);
        /// <summary>
        /// Method che ritorna i totali giornalieri per reparto esclusi i non fiscali e movimenti in contanti
        /// </summary>
        /// <param name="ComPORT">Porta Com</param>
        /// <param name="retTotali">variabile di uscita dei risultati</param>
        /// <param name="NumLetture">variabile di uscita dei risultati</param>
        /// <returns>resposo positivo o negativo</returns>
        [DispId(1610809445)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool getTotaliPerReparto(
            [In()]
            [Out()]
            ref short ComPORT, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(PrinterDriverV10.TotaliPerReparto))] 
            ref System.Array retTotali, 
            [In()]
            [Out()]
            ref short NumLetture);
        /// <summary>
        /// Method che ritorna i totali giornalieri per forma di pagamento esclusi i non fiscali e movimenti in contanti
        /// </summary>
        /// <param name="ComPORT">Porta Com</param>
        /// <param name="retTotali">variabile di uscita dei risultati</param>
        /// <param name="retNumLetture">variabile di uscita dei risultati</param>
        /// <returns>resposo positivo o negativo</returns>
        [DispId(1610809446)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool getTotaliPerIncasso(
            [In()]
            [Out()]
            ref short ComPORT, 
            [In()]
            [Out()]
            [MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(PrinterDriverV10.TotaliPerReparto))] 
            ref System.Array retTotali, 
            [In()]
            [Out()]
            ref short retNumLetture);
    }
}
