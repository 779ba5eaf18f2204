/*
 * Declares the COM interface through which managed code drives a fiscal printer driver object. The
 * members have no managed bodies: the runtime sends each call to the COM object and routes it by
 * the member's slot and DispId. Most operations take their arguments by reference, marked In and
 * Out, so the COM side receives the caller's values and can write new values back into the same
 * variables. Results come back as bool flags, BoxObjects.DevStat or resChiusura values, strings,
 * ints, or VARIANTs seen as object. Property pairs whose setters take a by-reference value are
 * declared as separate get_ and set_ methods that share one DispId.
 */
namespace PrinterDriverV10 {
    /// <summary>
    /// ComImport with this Guid makes the runtime ask the COM object for the interface with that
    /// identifier, so changing the Guid breaks every cast to this type. No InterfaceType attribute
    /// is given, so the interface is treated as dual and calls bind through vtable slots in
    /// declaration order. Reordering, inserting or removing members shifts those slots. FHidden
    /// only hides the interface from type library browsers.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("BD9620FB-2B9A-4823-8D09-77B16C5B98F2")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public interface FiscalDriver___v4 {
        
        /// <summary>
        /// Reads or replaces the printer type as a tipoECR enum value. The getter and setter share
        /// one DispId, as a COM property get/put pair does. Unlike the by-reference setters further
        /// down, the value here goes in by value.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027073)]
        tipoECR TipoStampanteFiscale {
            [System.Runtime.InteropServices.DispId(1745027073)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // The In attribute on the setter's value marks it as flowing only into the COM object,
            // so nothing is copied back to the caller after the put.
            [System.Runtime.InteropServices.DispId(1745027073)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// In C# this is read as driver[ids, descriptions], and IndexerName exposes it under the
        /// name ListOfFiscalDriver. Both arrays are marked In and Out, so they are marshalled in
        /// both directions rather than only into the call. It has a getter only and yields a
        /// VARIANT as object, so callers must check the runtime type before casting.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027072)]
        [System.Runtime.CompilerServices.IndexerName("ListOfFiscalDriver")]
        object this[[System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] System.Array idFiscal, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] System.Array DescrFiscal] {
            [System.Runtime.InteropServices.DispId(1745027072)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Takes the start and end numbers as doubles, while StampaFiscaleTrendNumeroEx takes them
        /// as short. A short stops at 32767, so a range such as 30000 to 40000 fits only this
        /// overload. ComPortStampante is passed by reference like the other port arguments, so the
        /// COM side may overwrite the caller's variable.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809346)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool StampaFiscaleTrendNumero([System.Runtime.InteropServices.In()] double varNrPartenza, [System.Runtime.InteropServices.In()] double varNrArrivo, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante);
        
        /// <summary>
        /// Adds a start date carried as a BSTR string beside the two short numbers. This
        /// declaration does no date formatting, so the text reaches the COM side exactly as the
        /// caller builds it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809347)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool StampaFiscaleTrendNumeroEx([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string varDataPartenza, [System.Runtime.InteropServices.In()] short varNrPartenza, [System.Runtime.InteropServices.In()] short varNrArrivo, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante);
        
        /// <summary>
        /// Takes only the port, by reference, and reports the outcome as a bool rather than a
        /// DevStat, so no detailed status comes back from this call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809348)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool SbloccoStampaFiscale([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante);
        
        /// <summary>
        /// Unlike SbloccoStampaFiscale, this takes no port argument at all, so whatever device it
        /// acts on is chosen by state already held by the COM object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809349)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool SbloccoStampaNonFiscale();
        
        /// <summary>
        /// Both the start and end dates travel as BSTR strings, so they are unparsed on this side.
        /// The bool result is the only report of success.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809350)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool StampaFiscaleTrendData([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string varDataPartenza, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string varDataArrivo, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante);
        
        /// <summary>
        /// Returns a resChiusura value instead of a bool or DevStat. StampaRapportoX returns the
        /// same type, so code that handles one result can handle the other.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809351)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        resChiusura ChiusuraFiscaleCassa([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante);
        
        /// <summary>
        /// Returns a plain bool for the printer state. getStatoStampanteFiscale takes the same port
        /// argument but returns the state as a string, for callers that need more than pass or
        /// fail.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809352)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool TestaStatoStampanteFiscale([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante);
        
        /// <summary>
        /// Both counts are shorts passed by reference, so callers read the results from their own
        /// variables after the call. The VARIANT return is separate from these two values.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809353)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object GetNumCaratteri([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short NumCaratteriFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short NumCaratteriNonFiscale);
        
        /// <summary>
        /// Passes NumeroCaratteri, eight text lines and PrecDecimale, all by reference and in a
        /// fixed order. There are three top lines, the two lines named for NonPagato, then three
        /// bottom lines. Two adjacent strings swapped by mistake still compile, so argument order
        /// must be checked by eye. ImpostaFormato_Ext folds the three top lines into one array.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809354)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object ImpostaFormato([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short NumeroCaratteri, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string RigaCortesia1Top, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string RigaCortesia2Top, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string RigaCortesia3Top, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string RigaIntestNonPagato, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string rigaChiusNonPagato, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short PrecDecimale);
        
        /// <summary>
        /// NonPagato is a by-reference bool flag. Optional with DefaultParameterValue lets a C#
        /// caller leave out NomestampantePrt100, in which case an empty string is sent.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809355)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat InizializzaScontrino([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool NonPagato, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string NomestampantePrt100);
        
        /// <summary>
        /// Takes only the port and returns a DevStat. This is the same status type the sale,
        /// discount and payment operations return.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809356)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ApriTransazioneFiscale([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante);
        
        /// <summary>
        /// NomestampantePrt100 is Optional here but has no DefaultParameterValue, unlike the same
        /// parameter in InizializzaScontrino, which defaults to an empty string.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809357)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ApriTransazioneNonFiscale([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string NomestampantePrt100);
        
        /// <summary>
        /// Takes no arguments, so it acts only on state held inside the COM object and reports back
        /// through the DevStat it returns.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809358)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ChiusuraTransazioneNonFiscale();
        
        /// <summary>
        /// Micrelec_File is optional and defaults to an empty string. Because it is passed by
        /// reference, the COM side may also write a value back into the caller's variable.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809359)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ChiusuraTransazioneFiscale([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Micrelec_File);
        
        /// <summary>
        /// Returns an int directly rather than a status type. It is the only member here with a
        /// plain int return.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809360)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int OperazioneUltimoScontrinoStampato();
        
        /// <summary>
        /// The barcode text BC is passed by reference as a BSTR. The result is an untyped VARIANT,
        /// so success must be read from its runtime content.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809361)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object StampaBarcode([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string BC);
        
        /// <summary>
        /// Same shape as StampaBarcode, with one by-reference BSTR and a VARIANT result, but
        /// reached through its own DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809362)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object StampaBarcodeNonFiscale([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string BC);
        
        /// <summary>
        /// vartotale travels as a double, and the VAT rate aliquotaIva travels as a string. The
        /// order is the total, the second description line, the VAT rate, the first description
        /// line, then the flag. Swapping two of the string arguments still compiles, so the order
        /// matters. OperazioneNonFiscale is a by-reference bool.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809363)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneVendita([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double vartotale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string aliquotaIva, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale);
        
        /// <summary>
        /// Has exactly the same parameter list as OperazioneVendita. Only the member and DispId
        /// differ, so a call sent to the wrong one of the two compiles without complaint.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809364)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneBonifico([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double vartotale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string aliquotaIva, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale);
        
        /// <summary>
        /// Extends the sale call with idReparto as int and qta and varUnitario as doubles. This
        /// declaration does not derive vartotale from qta and varUnitario, so all three are sent
        /// exactly as the caller gives them.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809365)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneVenditaExt2([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double vartotale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string aliquotaIva, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idReparto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double qta, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double varUnitario);
        
        /// <summary>
        /// Mirrors OperazioneVenditaExt2 parameter for parameter, with the same eight by-reference
        /// arguments in the same order.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809366)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneBonificoExt2([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double vartotale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string aliquotaIva, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idReparto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double qta, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double varUnitario);
        
        /// <summary>
        /// Adds only idReparto to the basic sale parameters. It sits between OperazioneVendita and
        /// OperazioneVenditaExt2 in how much it carries.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809367)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneVenditaExt([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double vartotale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string aliquotaIva, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idReparto);
        
        /// <summary>
        /// Mirrors OperazioneVenditaExt with the same six by-reference arguments ending in
        /// idReparto.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809368)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneBonificoExt([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double vartotale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string aliquotaIva, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idReparto);
        
        /// <summary>
        /// Comando is handed over as one BSTR with no checking or escaping on this side, and the
        /// DevStat is the only report of the result.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809369)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat InviaComandiParticolari([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Comando);
        
        /// <summary>
        /// Both the amount and the percentage are strings, not numbers, so their decimal separator
        /// and format are entirely up to the caller. OperazioneNonFiscale is again a by-reference
        /// flag.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809370)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneSconto([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string ImportoSconto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strPercSconto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale);
        
        /// <summary>
        /// Adds a TipoSconto enum, passed by reference, after the flag. The COM side may therefore
        /// change the discount type the caller sees after the call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809371)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneScontoExt([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string ImportoSconto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strPercSconto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref TipoSconto TipoScontoApplicato);
        
        /// <summary>
        /// Same three parameters as OperazioneSconto, with the amount and percentage as strings,
        /// reached through a separate DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809372)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneScontoTotale([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string ImportoSconto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strPercSconto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale);
        
        /// <summary>
        /// Adds TipoScontoApplicato by reference to OperazioneScontoTotale. The same shape as
        /// OperazioneScontoExt is used for the total rather than the line.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809373)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneScontoTotaleExt([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string ImportoSconto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strPercSconto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref TipoSconto TipoScontoApplicato);
        
        /// <summary>
        /// Carries only the fiscal or non-fiscal flag, so any subtotal value is produced by the COM
        /// object rather than supplied here.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809374)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneSubTotale([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale);
        
        /// <summary>
        /// ImportoEuro is a double and idTipoPagamentoCassa is a string code. Both are by
        /// reference, so the caller's variables may come back changed.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809375)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagato([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double ImportoEuro, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale);
        
        /// <summary>
        /// Adds NumScontrino and DataScontrino by reference. The DateTime crosses as an OLE
        /// Automation DATE, which is a double day count that keeps at most whole milliseconds.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809376)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrino([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double ImportoEuro, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int NumScontrino, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref System.DateTime DataScontrino);
        
        /// <summary>
        /// Takes the same three by-reference arguments as OperazioneNonPagato: a double amount, a
        /// string payment code and the flag.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809377)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazionePagamento([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double ImportoEuro, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale);
        
        /// <summary>
        /// Adds a currency code Valuta as a string and an exchange rate Cambio as a double. The
        /// interface does not convert ImportoEuro by Cambio; both are sent as given.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809378)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazionePagamentoValuta([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double ImportoEuro, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Valuta, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double Cambio);
        
        /// <summary>
        /// DescrizionePagamento is inserted between the payment code and the flag, before Valuta
        /// and Cambio. Calls ported from OperazionePagamentoValuta must shift their later arguments
        /// by one.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809379)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazionePagamentoExtended([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double ImportoEuro, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string DescrizionePagamento, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Valuta, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double Cambio);
        
        /// <summary>
        /// The two totals are decimals marshalled as COM CURRENCY, a scaled 64-bit integer that
        /// holds four decimal places. A value such as 12.34567 cannot be carried exactly. Their
        /// DecimalConstant attributes set the optional default to -1, which is scale 0, sign bit
        /// set and low word 1.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809380)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneDisplay([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Testo1, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Testo2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Testo3, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] [System.Runtime.CompilerServices.DecimalConstant(0, 128, 0u, 0u, 1u)] ref decimal TotaleScontrino, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Currency)] [System.Runtime.CompilerServices.DecimalConstant(0, 128, 0u, 0u, 1u)] ref decimal TotaleResto);
        
        /// <summary>
        /// Takes no arguments, so it acts on whatever receipt state the COM object holds, and
        /// reports through the returned DevStat.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809381)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneAnnulloScontrino();
        
        /// <summary>
        /// Carries only the by-reference flag. Compare ChiusuraFiscaleCassa, which takes the port
        /// and returns resChiusura.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809382)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneChiusuraFiscale([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale);
        
        /// <summary>
        /// Here a DevStat goes in, by reference, as an argument instead of coming out as a result.
        /// ErroreStampante and CartaQuasiEsaurita are by-reference bools the COM side can set. The
        /// VARIANT return is separate from them.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809383)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object TestErroreOlivetti([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref BoxObjects.DevStat rsfis, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool ErroreStampante, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool CartaQuasiEsaurita);
        
        /// <summary>
        /// Takes no arguments and returns an untyped VARIANT. Its success has to be read from that
        /// value's runtime content.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809384)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object CloseFiscalDriver();
        
        /// <summary>
        /// Takes the port by reference and returns a VARIANT rather than a DevStat, unlike the
        /// drawer and reprint calls that follow.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809385)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object RipristinaAnomaliaCarta([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante);
        
        /// <summary>
        /// Takes the port by reference and returns a DevStat. The two ApriCassettoManuale variants
        /// below have the same signature and differ only by name and DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809386)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ApriCassetto([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante);
        
        /// <summary>
        /// Same single by-reference port argument and DevStat result as ApriCassetto.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809387)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat RistampaUltimaTransazione([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante);
        
        /// <summary>
        /// Same signature as ApriCassettoManuale. Any connection test is internal to the COM side;
        /// nothing in the parameters selects it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809388)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ApriCassettoManualeConTestConnessione([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante);
        
        /// <summary>
        /// Same single by-reference port argument and DevStat result as the other drawer calls.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809389)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ApriCassettoManuale([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante);
        
        /// <summary>
        /// Prezzo is text, not a number, so it is printed as the caller formats it. LarghezzaFont
        /// and AltezzaFont are optional shorts defaulting to 1, and being by reference they may be
        /// changed on return.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809390)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviRigaNonFiscale([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Testo1, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Testo2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Prezzo, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue((short)1)] ref short LarghezzaFont, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue((short)1)] ref short AltezzaFont);
        
        /// <summary>
        /// Same shape as ScriviRigaNonFiscale: three strings and two optional shorts defaulting to
        /// 1. Only the font parameter names and the DispId differ.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809391)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviRigaNonFiscaleNAccr([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Testo1, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Testo2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Prezzo, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        
        /// <summary>
        /// Takes one text line and the two optional font shorts, each defaulting to 1.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809392)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscale([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Testo1, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        
        /// <summary>
        /// Same parameters as ScriviRigaDescrittivaFiscale, reached through a separate DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809393)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscaleFondo([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Testo1, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        
        /// <summary>
        /// Adds a short riga before the text, then the same two optional font shorts defaulting to
        /// 1.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809394)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscalePromo([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short riga, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string testo, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        
        /// <summary>
        /// Only the port is passed. No date or time argument exists, so the value written to the
        /// printer is not supplied by the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809395)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat SetDataOraPrinter([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante);
        
        /// <summary>
        /// The optional prefix defaults to the text C.F.\P.IVA: with a trailing space, because the
        /// C# literal's double backslash stands for one backslash. The two font shorts default to 1
        /// as in the other line writers.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809399)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat ScriviCodiceFiscalePartitaIva([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string CF_PIVA, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue((short)1)] ref short AltezzaFontPrt100, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue("C.F.\\P.IVA: ")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string prefissoCFPIVA);
        
        /// <summary>
        /// isMultiAzienda and NomeDbAzienda are both by reference, and the result is an untyped
        /// VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809400)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object SetMultiAzienda([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool isMultiAzienda, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string NomeDbAzienda);
        
        /// <summary>
        /// Declared as a SpecialName method instead of a C# property because its partner setter
        /// takes the value by reference, which a C# property setter cannot do. Both halves share
        /// DispId 1745027133, which keeps them one COM property.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027133)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        bool get_isLanMode();
        
        /// <summary>
        /// p0 is passed by reference, so callers must hand over a variable, and the COM side may
        /// write to it during the put.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027133)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        void set_isLanMode([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool p0);
        
        /// <summary>
        /// Returns the address as a BSTR string. No parsing or validation happens on this side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027132)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        string get_lanMode_IP();
        
        /// <summary>
        /// By-reference string put paired with get_lanMode_IP through the shared DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027132)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        void set_lanMode_IP([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);
        
        /// <summary>
        /// Getter half of a property pair declared as two methods because the setter takes its
        /// value by reference.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027131)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        string get_modello();
        
        /// <summary>
        /// By-reference string put paired with get_modello through the shared DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027131)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        void set_modello([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);
        
        /// <summary>
        /// The port is kept as a string rather than a number, so callers convert it themselves when
        /// they need a numeric value.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027130)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        string get_lanMode_Port();
        
        /// <summary>
        /// By-reference string put paired with get_lanMode_Port through the shared DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027130)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        void set_lanMode_Port([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);
        
        /// <summary>
        /// The baud rate is also kept as a string, like the LAN port, rather than as a number.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027129)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        string get_COMmode_BaudRate();
        
        /// <summary>
        /// By-reference string put paired with get_COMmode_BaudRate through the shared DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027129)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        void set_COMmode_BaudRate([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);
        
        /// <summary>
        /// Returns the printer state as a BSTR, while TestaStatoStampanteFiscale returns only a
        /// bool for the same port argument.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809409)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string getStatoStampanteFiscale([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante);
        
        /// <summary>
        /// my_PluForSend crosses as a COM interface pointer. Because it is by reference, the COM
        /// side could hand back a different object in the caller's variable. cancelPreviousPLU is a
        /// by-reference bool flag.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809410)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool SendPLU([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref PLUForSend my_PluForSend, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool cancelPreviousPLU);
        
        /// <summary>
        /// pathFileVendite is a file path passed as a BSTR. isEseguiChiusuraFiscale is a
        /// by-reference flag. The outcome is reported only as a bool.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809411)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool GetVenditeFromECR([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string pathFileVendite, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool isEseguiChiusuraFiscale);
        
        /// <summary>
        /// Extends OperazionePagamentoExtended with a trailing TotaleTransazione double. All seven
        /// arguments are by reference in the same leading order.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809412)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazionePagamentoExtended2([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double ImportoEuro, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string DescrizionePagamento, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Valuta, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double Cambio, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double TotaleTransazione);
        
        /// <summary>
        /// An interface-typed property marshalled as a COM interface pointer. The setter passes its
        /// value in only, like TipoStampanteFiscale, so the runtime can use real property syntax
        /// here.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1073938508)]
        Due_AxonManager.AxonManager axnPrinter {
            [System.Runtime.InteropServices.DispId(1073938508)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // The value is marked In and marshalled as an interface, so the COM object receives a
            // reference to the caller's object rather than a copy of its data.
            [System.Runtime.InteropServices.DispId(1073938508)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Returns the stored COM port as a short. Many operations also take ComPortStampante per
        /// call, so this stored value and the argument are separate inputs.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027141)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        short get_COMmode_ComPort();
        
        /// <summary>
        /// By-reference short put paired with get_COMmode_ComPort through the shared DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027141)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.CompilerServices.SpecialName()]
        void set_COMmode_ComPort([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short p0);
        
        /// <summary>
        /// Adds the by-reference bool isOmaggio after the parameters of OperazioneScontoTotaleExt,
        /// keeping their order.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809415)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneScontoTotaleExt2([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string ImportoSconto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strPercSconto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref TipoSconto TipoScontoApplicato, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool isOmaggio);
        
        /// <summary>
        /// Adds a trailing TotaleTransazione double to the parameters of OperazioneNonPagato.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809416)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagatoExt([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double ImportoEuro, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double TotaleTransazione);
        
        /// <summary>
        /// Adds a trailing TotaleTransazione to OperazioneNonPagatoReturnRifScontrino.
        /// DataScontrino still crosses as an OLE Automation DATE.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809417)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoExt([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double ImportoEuro, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int NumScontrino, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref System.DateTime DataScontrino, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double TotaleTransazione);
        
        /// <summary>
        /// Takes no arguments and returns one BSTR, so its content comes only from state or sources
        /// on the COM side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809421)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string getListOfModelsByTipoECR();
        
        /// <summary>
        /// numeroDocumento is a short, so document numbers above 32767 cannot be passed.
        /// dataDocumento crosses as an OLE Automation DATE.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809423)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool RistampaFatturaDaGDFE([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short numeroDocumento, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref System.DateTime dataDocumento);
        
        /// <summary>
        /// Replaces the three top text lines of ImpostaFormato with the by-reference array
        /// vetRigheCortesia, so the COM side may swap in a different array. The five later strings
        /// and PrecDecimale keep their ImpostaFormato order.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809425)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object ImpostaFormato_Ext([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short NumeroCaratteri, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref System.Array vetRigheCortesia, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string RigaIntestNonPagato, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string rigaChiusNonPagato, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short PrecDecimale);
        
        /// <summary>
        /// Another interface-typed property marshalled as a COM interface pointer, with an In-only
        /// setter.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1073938521)]
        CustomDLLManager.CustomKube_Scontrino CustomManager {
            [System.Runtime.InteropServices.DispId(1073938521)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // The setter hands the COM object an interface reference to the caller's object, not a
            // copy of its state.
            [System.Runtime.InteropServices.DispId(1073938521)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// TotaliGiornalieri crosses as a by-reference interface pointer. descrEsito is a
        /// by-reference string the COM side can fill, alongside the bool result.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809429)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool getTotaliDelGiorno([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPORT, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref TotaliDelGiorno TotaliGiornalieri, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string descrEsito);
        
        /// <summary>
        /// Adds codiceIvaExtra as a trailing BSTR to the parameters of OperazioneVenditaExt2,
        /// keeping their order.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809431)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneVenditaCodIvaExtra([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double vartotale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string aliquotaIva, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idReparto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double qta, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double varUnitario, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string codiceIvaExtra);
        
        /// <summary>
        /// Mirrors OperazioneVenditaCodIvaExtra argument for argument. Its last parameter is named
        /// codIvaExtra, which matters only for C# named-argument calls.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809432)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneBonificoCodIvaExtra([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double vartotale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione2, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string aliquotaIva, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strRigaDescrizione, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int idReparto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double qta, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double varUnitario, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string codIvaExtra);
        
        /// <summary>
        /// Adds sPrefix after the parameters of OperazioneScontoExt, so an existing call needs only
        /// one more trailing argument.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809434)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneScontoAddPrefix([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string ImportoSconto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strPercSconto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref TipoSconto TipoScontoApplicato, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string sPrefix);
        
        /// <summary>
        /// DescrizionePagamento is optional and defaults to an empty string, so a caller written
        /// for OperazioneNonPagato can add it later.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809436)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagatoConDescrizione([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double ImportoEuro, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue("")] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string DescrizionePagamento);
        
        /// <summary>
        /// Unlike OperazioneNonPagatoConDescrizione, here DescrizionePagamento is not optional and
        /// must always be passed.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809437)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoConDescrizione([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double ImportoEuro, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool OperazioneNonFiscale, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref int NumScontrino, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref System.DateTime DataScontrino, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string DescrizionePagamento);
        
        /// <summary>
        /// tipoRapporto is a kRapportoX enum by reference. strEsito is a by-reference string that
        /// can carry text back beside the resChiusura result.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809441)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        resChiusura StampaRapportoX([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPortStampante, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref kRapportoX tipoRapporto, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string strEsito);
        
        /// <summary>
        /// retTotali is marshalled as a SAFEARRAY of VT_RECORD elements described by the
        /// TotaliPerReparto struct. NumLetture is a by-reference short returned alongside the
        /// array.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809445)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool getTotaliPerReparto([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPORT, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.SafeArray, SafeArraySubType=System.Runtime.InteropServices.VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(TotaliPerReparto))] ref System.Array retTotali, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short NumLetture);
        
        /// <summary>
        /// Uses the same TotaliPerReparto record type and by-reference SAFEARRAY as
        /// getTotaliPerReparto. retNumLetture plays the same role as NumLetture there.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809446)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool getTotaliPerIncasso([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short ComPORT, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.SafeArray, SafeArraySubType=System.Runtime.InteropServices.VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(TotaliPerReparto))] ref System.Array retTotali, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref short retNumLetture);
    }
}
