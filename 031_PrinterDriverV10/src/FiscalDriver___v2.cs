/*
 * Declares, for interop only, a COM dual interface whose members the runtime forwards to an
 * unmanaged COM object; no managed code implements it here. A caller gets an object that exposes
 * this interface and invokes members that mostly return a BoxObjects.DevStat, a bool, a
 * resChiusura or a VARIANT unwrapped to object. Almost every argument is passed [In][Out] by
 * reference, so the callee can write a new value back into the caller's variable, and strings
 * cross as BSTRs. Settings such as isLanMode, lanMode_IP, lanMode_Port, COMmode_BaudRate,
 * COMmode_ComPort and modello are reached through paired get_/set_ methods, beside three ordinary
 * properties.
 */
namespace PrinterDriverV10
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	
	/// <summary>
	/// The Guid is the interface ID the runtime asks the COM object for, so it must match the
	/// unmanaged definition exactly. ComImport is applied with no InterfaceType attribute, so the
	/// interface is treated as dual and early-bound calls go through the vtable in declaration
	/// order. Reordering, inserting or removing a member shifts every later slot and sends calls to
	/// the wrong unmanaged method.
	/// </summary>
	[Guid("B0395A2A-0CE6-4D74-AA5D-56D3D80A3201")]
	[TypeLibType(16)]
	[ComImport]
	public interface FiscalDriver___v2
	{
		/// <summary>
		/// TipoStampanteFiscale is a true property, so C# can read and assign it directly. Its
		/// getter and setter share one DispId because IDispatch treats them as one member told
		/// apart by invoke kind. The get_/set_ pairs further down differ: their setters take ref,
		/// so they must be called as methods.
		/// </summary>
		[DispId(1745027073)]
		tipoECR TipoStampanteFiscale
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027073)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1745027073)]
			[param: In]
			set;
		}

		/// <summary>
		/// This is declared as a plain SpecialName method because it takes arguments, so C# callers
		/// invoke get_ListOfFiscalDriver directly. Both arrays are passed by reference, so the
		/// callee can replace the caller's Array instances. Read the results from your own
		/// variables after the call, not from arrays you held beforehand.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027072)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Struct)]
		object get_ListOfFiscalDriver([In][Out] ref Array idFiscal, [In][Out] ref Array DescrFiscal);

		/// <summary>
		/// Unlike most members, the first two numbers are [In] values passed by value, so nothing
		/// is copied back into them. Only ComPortStampante is by reference and may be updated by
		/// the callee.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809346)]
		bool StampaFiscaleTrendNumero([In] double varNrPartenza, [In] double varNrArrivo, [In][Out] ref short ComPortStampante);

		/// <summary>
		/// This variant adds a BStr string ahead of the range and narrows the two numbers from
		/// double to short, so values above 32767 cannot be passed. As in the double version, these
		/// three are by value and only the port can be written back.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809347)]
		bool StampaFiscaleTrendNumeroEx([In][MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In] short varNrPartenza, [In] short varNrArrivo, [In][Out] ref short ComPortStampante);

		[DispId(1610809348)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool SbloccoStampaFiscale([In][Out] ref short ComPortStampante);

		[DispId(1610809349)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool SbloccoStampaNonFiscale();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809350)]
		bool StampaFiscaleTrendData([In][MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In][MarshalAs(UnmanagedType.BStr)] string varDataArrivo, [In][Out] ref short ComPortStampante);

		/// <summary>
		/// Returns a resChiusura rather than a DevStat or bool. StampaRapportoX returns the same
		/// type, so code checking either result deals with one type.
		/// </summary>
		[DispId(1610809351)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		resChiusura ChiusuraFiscaleCassa([In][Out] ref short ComPortStampante);

		[DispId(1610809352)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool TestaStatoStampanteFiscale([In][Out] ref short ComPortStampante);

		/// <summary>
		/// Both counts are ref shorts the callee can overwrite, so pass variables and read them
		/// after the call.
		/// </summary>
		[DispId(1610809353)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object GetNumCaratteri([In][Out] ref short NumCaratteriFiscale, [In][Out] ref short NumCaratteriNonFiscale);

		/// <summary>
		/// Takes ten by-reference arguments: a short character count, eight BStr lines and a short
		/// PrecDecimale. The three *Top lines are separate strings here, whereas ImpostaFormato_Ext
		/// replaces them with one Array. Every string is [In][Out], so the callee may rewrite any
		/// of the caller's variables.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809354)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object ImpostaFormato([In][Out] ref short NumeroCaratteri, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia1Top, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia2Top, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia3Top, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [In][Out] ref short PrecDecimale);

		/// <summary>
		/// NomestampantePrt100 is optional with an empty-string default. Because this is a COM
		/// interface, C# lets callers omit it and also drop the ref keyword on arguments. The
		/// compiler then passes a temporary, and any value written back into it is discarded.
		/// </summary>
		[DispId(1610809355)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat InizializzaScontrino([In][Out] ref bool NonPagato, [Optional][DefaultParameterValue("")][In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809356)]
		BoxObjects.DevStat ApriTransazioneFiscale([In][Out] ref short ComPortStampante);

		/// <summary>
		/// The optional NomestampantePrt100 here declares no DefaultParameterValue, unlike the
		/// same-named parameter of InizializzaScontrino, so do not assume an omitted argument
		/// arrives as an empty string.
		/// </summary>
		[DispId(1610809357)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat ApriTransazioneNonFiscale([In][Out] ref short ComPortStampante, [Optional][In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);

		[DispId(1610809358)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat ChiusuraTransazioneNonFiscale();

		/// <summary>
		/// Micrelec_File is optional with an empty-string default and, being ref, can come back
		/// changed by the callee.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809359)]
		BoxObjects.DevStat ChiusuraTransazioneFiscale([Optional][DefaultParameterValue("")][In][Out][MarshalAs(UnmanagedType.BStr)] ref string Micrelec_File);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809360)]
		int OperazioneUltimoScontrinoStampato();

		/// <summary>
		/// StampaBarcode and StampaBarcodeNonFiscale have identical signatures and differ only in
		/// DispId and vtable slot. BC is passed by reference and the VARIANT result comes back as
		/// object.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809361)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object StampaBarcode([In][Out][MarshalAs(UnmanagedType.BStr)] ref string BC);

		[DispId(1610809362)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object StampaBarcodeNonFiscale([In][Out][MarshalAs(UnmanagedType.BStr)] ref string BC);

		/// <summary>
		/// OperazioneVendita and OperazioneBonifico share one signature of five ref arguments: a
		/// double total, two description strings, an aliquotaIva string and the
		/// OperazioneNonFiscale flag. strRigaDescrizione2 comes before strRigaDescrizione, so
		/// positional calls that swap them pass the lines the other way round.
		/// </summary>
		[DispId(1610809363)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneVendita([In][Out] ref double vartotale, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale);

		[DispId(1610809364)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneBonifico([In][Out] ref double vartotale, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale);

		/// <summary>
		/// The Ext2 pair extends the Ext signature with qta and varUnitario doubles after
		/// idReparto. New parameters are appended, so the first five stay in place across the base,
		/// Ext, Ext2 and CodIvaExtra forms. Ext2 is declared before Ext because declaration order
		/// follows the vtable, so it must not be reordered for tidiness.
		/// </summary>
		[DispId(1610809365)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneVenditaExt2([In][Out] ref double vartotale, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int idReparto, [In][Out] ref double qta, [In][Out] ref double varUnitario);

		[DispId(1610809366)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneBonificoExt2([In][Out] ref double vartotale, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int idReparto, [In][Out] ref double qta, [In][Out] ref double varUnitario);

		/// <summary>
		/// The Ext pair adds only an int idReparto to the base five arguments.
		/// </summary>
		[DispId(1610809367)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneVenditaExt([In][Out] ref double vartotale, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int idReparto);

		[DispId(1610809368)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneBonificoExt([In][Out] ref double vartotale, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int idReparto);

		[DispId(1610809369)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat InviaComandiParticolari([In][Out][MarshalAs(UnmanagedType.BStr)] ref string Comando);

		/// <summary>
		/// ImportoSconto and strPercSconto are strings, not numbers, so any formatting of the
		/// amount happens at the call site. The Ext variant adds a ref TipoSconto.
		/// OperazioneScontoTotale and its Ext follow the same two shapes.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809370)]
		BoxObjects.DevStat OperazioneSconto([In][Out][MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In][Out] ref bool OperazioneNonFiscale);

		[DispId(1610809371)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneScontoExt([In][Out][MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref TipoSconto TipoScontoApplicato);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809372)]
		BoxObjects.DevStat OperazioneScontoTotale([In][Out][MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In][Out] ref bool OperazioneNonFiscale);

		[DispId(1610809373)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneScontoTotaleExt([In][Out][MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref TipoSconto TipoScontoApplicato);

		[DispId(1610809374)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneSubTotale([In][Out] ref bool OperazioneNonFiscale);

		/// <summary>
		/// The NonPagato and Pagamento families all start with a double ImportoEuro and a string
		/// idTipoPagamentoCassa, not a numeric id, followed in most forms by the
		/// OperazioneNonFiscale flag.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809375)]
		BoxObjects.DevStat OperazioneNonPagato([In][Out] ref double ImportoEuro, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale);

		/// <summary>
		/// Adds ref NumScontrino and DataScontrino. The DateTime is marshaled as a COM DATE, the
		/// same way as dataDocumento in RistampaFatturaDaGDFE.
		/// </summary>
		[DispId(1610809376)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrino([In][Out] ref double ImportoEuro, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int NumScontrino, [In][Out] ref DateTime DataScontrino);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809377)]
		BoxObjects.DevStat OperazionePagamento([In][Out] ref double ImportoEuro, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale);

		/// <summary>
		/// Valuta and Cambio are appended after the flag. OperazionePagamentoExtended instead
		/// inserts DescrizionePagamento before the flag, and Extended2 appends TotaleTransazione,
		/// so the flag's position differs between payment members.
		/// </summary>
		[DispId(1610809378)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazionePagamentoValuta([In][Out] ref double ImportoEuro, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In][Out] ref double Cambio);

		[DispId(1610809379)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazionePagamentoExtended([In][Out] ref double ImportoEuro, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, [In][Out] ref bool OperazioneNonFiscale, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In][Out] ref double Cambio);

		/// <summary>
		/// TotaleScontrino and TotaleResto are decimals marshaled as COM CURRENCY, a 64-bit integer
		/// scaled by 10,000, so only four decimal places survive. Their DecimalConstant holds scale
		/// 0, sign byte 128 (negative) and low word 1, so an omitted argument is -1.
		/// </summary>
		[DispId(1610809380)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneDisplay([In][Out][MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string Testo3, [Optional][DecimalConstant(0, 128, 0u, 0u, 1u)][In][Out][MarshalAs(UnmanagedType.Currency)] ref decimal TotaleScontrino, [Optional][DecimalConstant(0, 128, 0u, 0u, 1u)][In][Out][MarshalAs(UnmanagedType.Currency)] ref decimal TotaleResto);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809381)]
		BoxObjects.DevStat OperazioneAnnulloScontrino();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809382)]
		BoxObjects.DevStat OperazioneChiusuraFiscale([In][Out] ref bool OperazioneNonFiscale);

		/// <summary>
		/// Takes a BoxObjects.DevStat by reference, the type most other members return, plus two
		/// ref bool flags the callee can set.
		/// </summary>
		[DispId(1610809383)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object TestErroreOlivetti([In][Out] ref BoxObjects.DevStat rsfis, [In][Out] ref bool ErroreStampante, [In][Out] ref bool CartaQuasiEsaurita);

		[DispId(1610809384)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object CloseFiscalDriver();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809385)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object RipristinaAnomaliaCarta([In][Out] ref short ComPortStampante);

		/// <summary>
		/// ApriCassetto, ApriCassettoManualeConTestConnessione and ApriCassettoManuale share this
		/// signature, taking only the port by reference and returning DevStat. They are told apart
		/// solely by DispId and slot.
		/// </summary>
		[DispId(1610809386)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat ApriCassetto([In][Out] ref short ComPortStampante);

		[DispId(1610809387)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat RistampaUltimaTransazione([In][Out] ref short ComPortStampante);

		[DispId(1610809388)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat ApriCassettoManualeConTestConnessione([In][Out] ref short ComPortStampante);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809389)]
		BoxObjects.DevStat ApriCassettoManuale([In][Out] ref short ComPortStampante);

		/// <summary>
		/// Prezzo is a string, so the amount is passed as text. LarghezzaFont and AltezzaFont
		/// default to 1 and may be omitted. The NAccr variant below has the same shape with
		/// Prt100-suffixed font names.
		/// </summary>
		[DispId(1610809390)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat ScriviRigaNonFiscale([In][Out][MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [Optional][DefaultParameterValue((short)1)][In][Out] ref short LarghezzaFont, [Optional][DefaultParameterValue((short)1)][In][Out] ref short AltezzaFont);

		[DispId(1610809391)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat ScriviRigaNonFiscaleNAccr([In][Out][MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [Optional][DefaultParameterValue((short)1)][In][Out] ref short LarghezzaFontPrt100, [Optional][DefaultParameterValue((short)1)][In][Out] ref short AltezzaFontPrt100);

		/// <summary>
		/// This member and its Fondo counterpart take one text line plus the two optional font
		/// sizes, which default to 1. The Promo variant also puts a short riga first.
		/// </summary>
		[DispId(1610809392)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat ScriviRigaDescrittivaFiscale([In][Out][MarshalAs(UnmanagedType.BStr)] ref string Testo1, [Optional][DefaultParameterValue((short)1)][In][Out] ref short LarghezzaFontPrt100, [Optional][DefaultParameterValue((short)1)][In][Out] ref short AltezzaFontPrt100);

		[DispId(1610809393)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat ScriviRigaDescrittivaFiscaleFondo([In][Out][MarshalAs(UnmanagedType.BStr)] ref string Testo1, [Optional][DefaultParameterValue((short)1)][In][Out] ref short LarghezzaFontPrt100, [Optional][DefaultParameterValue((short)1)][In][Out] ref short AltezzaFontPrt100);

		[DispId(1610809394)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat ScriviRigaDescrittivaFiscalePromo([In][Out] ref short riga, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string testo, [Optional][DefaultParameterValue((short)1)][In][Out] ref short LarghezzaFontPrt100, [Optional][DefaultParameterValue((short)1)][In][Out] ref short AltezzaFontPrt100);

		/// <summary>
		/// Receives only the port, so the caller supplies no date or time through this signature.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809395)]
		BoxObjects.DevStat SetDataOraPrinter([In][Out] ref short ComPortStampante);

		/// <summary>
		/// The prefissoCFPIVA default is written with an escaped backslash in C#, so the actual
		/// default text holds a single backslash between the two labels. Both font sizes default to
		/// 1.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809399)]
		BoxObjects.DevStat ScriviCodiceFiscalePartitaIva([In][Out][MarshalAs(UnmanagedType.BStr)] ref string CF_PIVA, [Optional][DefaultParameterValue((short)1)][In][Out] ref short LarghezzaFontPrt100, [Optional][DefaultParameterValue((short)1)][In][Out] ref short AltezzaFontPrt100, [Optional][DefaultParameterValue("C.F.\\P.IVA: ")][In][Out][MarshalAs(UnmanagedType.BStr)] ref string prefissoCFPIVA);

		[DispId(1610809400)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object SetMultiAzienda([In][Out] ref bool isMultiAzienda, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);

		/// <summary>
		/// isLanMode and the settings that follow are get_/set_ pairs sharing a DispId. Each setter
		/// takes its value by reference, so C# does not expose them as properties and callers must
		/// call set_isLanMode(ref value) explicitly.
		/// </summary>
		[DispId(1745027133)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		bool get_isLanMode();

		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027133)]
		void set_isLanMode([In][Out] ref bool p0);

		[DispId(1745027132)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_lanMode_IP();

		[DispId(1745027132)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_lanMode_IP([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[DispId(1745027131)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_modello();

		[SpecialName]
		[DispId(1745027131)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_modello([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		/// <summary>
		/// lanMode_Port and COMmode_BaudRate are strings, while COMmode_ComPort further down is a
		/// short, so each needs its own conversion at the call site.
		/// </summary>
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027130)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_lanMode_Port();

		[SpecialName]
		[DispId(1745027130)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_lanMode_Port([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		[DispId(1745027129)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_COMmode_BaudRate();

		[DispId(1745027129)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_COMmode_BaudRate([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);

		/// <summary>
		/// Returns a BSTR, whereas TestaStatoStampanteFiscale takes the same port argument but
		/// returns only a bool.
		/// </summary>
		[DispId(1610809409)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string getStatoStampanteFiscale([In][Out] ref short ComPortStampante);

		/// <summary>
		/// my_PluForSend is an interface pointer passed by reference, so the callee may hand back a
		/// different object. cancelPreviousPLU is a ref bool.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809410)]
		bool SendPLU([In][Out] ref short ComPortStampante, [In][Out][MarshalAs(UnmanagedType.Interface)] ref PLUForSend my_PluForSend, [In][Out] ref bool cancelPreviousPLU);

		/// <summary>
		/// pathFileVendite is passed by reference, and isEseguiChiusuraFiscale is a ref bool the
		/// callee can read and overwrite.
		/// </summary>
		[DispId(1610809411)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool GetVenditeFromECR([In][Out] ref short ComPortStampante, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string pathFileVendite, [In][Out] ref bool isEseguiChiusuraFiscale);

		/// <summary>
		/// Same as OperazionePagamentoExtended, with TotaleTransazione appended as a final ref
		/// double.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809412)]
		BoxObjects.DevStat OperazionePagamentoExtended2([In][Out] ref double ImportoEuro, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, [In][Out] ref bool OperazioneNonFiscale, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In][Out] ref double Cambio, [In][Out] ref double TotaleTransazione);

		/// <summary>
		/// axnPrinter and CustomManager are true properties holding interface pointers. Their
		/// setters take the value [In], so assigning passes the new pointer in and nothing is
		/// copied back to the caller.
		/// </summary>
		[DispId(1073938508)]
		Due_AxonManager.AxonManager axnPrinter
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1073938508)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1073938508)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		/// <summary>
		/// COMmode_ComPort is a short, the same type as the ComPortStampante arguments, so a value
		/// read here can be passed straight to them.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1745027141)]
		[SpecialName]
		short get_COMmode_ComPort();

		[DispId(1745027141)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		void set_COMmode_ComPort([In][Out] ref short p0);

		/// <summary>
		/// Extends OperazioneScontoTotaleExt with a trailing isOmaggio ref bool. It sits late in
		/// the interface, so its slot comes after the earlier discount members.
		/// </summary>
		[DispId(1610809415)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneScontoTotaleExt2([In][Out][MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref TipoSconto TipoScontoApplicato, [In][Out] ref bool isOmaggio);

		/// <summary>
		/// OperazioneNonPagatoExt and the ReturnRifScontrinoExt below append TotaleTransazione to
		/// the parameter lists of their base members.
		/// </summary>
		[DispId(1610809416)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneNonPagatoExt([In][Out] ref double ImportoEuro, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref double TotaleTransazione);

		[DispId(1610809417)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoExt([In][Out] ref double ImportoEuro, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int NumScontrino, [In][Out] ref DateTime DataScontrino, [In][Out] ref double TotaleTransazione);

		/// <summary>
		/// Takes no arguments and returns a single BSTR, unlike get_ListOfFiscalDriver, which works
		/// through two ref arrays.
		/// </summary>
		[DispId(1610809421)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string getListOfModelsByTipoECR();

		/// <summary>
		/// numeroDocumento is a short, so document numbers above 32767 cannot be passed.
		/// dataDocumento is marshaled as a COM DATE.
		/// </summary>
		[DispId(1610809423)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool RistampaFatturaDaGDFE([In][Out] ref short ComPortStampante, [In][Out] ref short numeroDocumento, [In][Out] ref DateTime dataDocumento);

		/// <summary>
		/// Replaces the three *Top strings of ImpostaFormato with one Array, vetRigheCortesia,
		/// passed by reference. The remaining arguments keep their order and ref behaviour.
		/// </summary>
		[DispId(1610809425)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object ImpostaFormato_Ext([In][Out] ref short NumeroCaratteri, [In][Out] ref Array vetRigheCortesia, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [In][Out] ref short PrecDecimale);

		/// <summary>
		/// CustomManager is typed to an interface from CustomDLLManager, so that library's interop
		/// types must be referenced alongside this one.
		/// </summary>
		[DispId(1073938521)]
		CustomDLLManager.CustomKube_Scontrino CustomManager
		{
			[DispId(1073938521)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(1073938521)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		/// <summary>
		/// ComPORT is spelled differently from ComPortStampante but has the same ref short type.
		/// TotaliGiornalieri is an interface pointer passed by reference, and descrEsito is a ref
		/// string the callee can fill.
		/// </summary>
		[DispId(1610809429)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool getTotaliDelGiorno([In][Out] ref short ComPORT, [In][Out][MarshalAs(UnmanagedType.Interface)] ref TotaliDelGiorno TotaliGiornalieri, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string descrEsito);

		/// <summary>
		/// The CodIvaExtra pair take the Ext2 arguments plus one trailing string. It is named
		/// codiceIvaExtra here and codIvaExtra in the bonifico member, which matters only to
		/// callers using named arguments.
		/// </summary>
		[DispId(1610809431)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneVenditaCodIvaExtra([In][Out] ref double vartotale, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int idReparto, [In][Out] ref double qta, [In][Out] ref double varUnitario, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string codiceIvaExtra);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809432)]
		BoxObjects.DevStat OperazioneBonificoCodIvaExtra([In][Out] ref double vartotale, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int idReparto, [In][Out] ref double qta, [In][Out] ref double varUnitario, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string codIvaExtra);

		/// <summary>
		/// This is OperazioneScontoExt with a trailing sPrefix string.
		/// </summary>
		[DispId(1610809434)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneScontoAddPrefix([In][Out][MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref TipoSconto TipoScontoApplicato, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string sPrefix);

		/// <summary>
		/// DescrizionePagamento is optional with an empty-string default here, while the
		/// ReturnRifScontrino counterpart below declares it as required.
		/// </summary>
		[DispId(1610809436)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneNonPagatoConDescrizione([In][Out] ref double ImportoEuro, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale, [Optional][DefaultParameterValue("")][In][Out][MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);

		[DispId(1610809437)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoConDescrizione([In][Out] ref double ImportoEuro, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In][Out] ref bool OperazioneNonFiscale, [In][Out] ref int NumScontrino, [In][Out] ref DateTime DataScontrino, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);

		/// <summary>
		/// tipoRapporto is a kRapportoX passed by reference, and strEsito is a ref string returned
		/// alongside the resChiusura result.
		/// </summary>
		[DispId(1610809441)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		resChiusura StampaRapportoX([In][Out] ref short ComPortStampante, [In][Out] ref kRapportoX tipoRapporto, [In][Out][MarshalAs(UnmanagedType.BStr)] ref string strEsito);

		/// <summary>
		/// retTotali is marshaled as a SAFEARRAY of VT_RECORD whose records map to the
		/// TotaliPerReparto struct, so that struct's layout must match the record type the COM side
		/// uses. NumLetture is a ref short.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809445)]
		bool getTotaliPerReparto([In][Out] ref short ComPORT, [In][Out][MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(TotaliPerReparto))] ref Array retTotali, [In][Out] ref short NumLetture);

		/// <summary>
		/// Declares the same TotaliPerReparto record type for its array, so changing that struct
		/// affects both this call and getTotaliPerReparto. Its count parameter is named
		/// retNumLetture here.
		/// </summary>
		[DispId(1610809446)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool getTotaliPerIncasso([In][Out] ref short ComPORT, [In][Out][MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(TotaliPerReparto))] ref Array retTotali, [In][Out] ref short retNumLetture);
	}
}
