/*
 * Wraps a registered COM class, identified by the GUID below, as the managed type
 * FiscalDriverClass. No member has a managed body: the runtime sends each call to the COM object's
 * implementation of the matching member of _FiscalDriver or FiscalDriver. Arguments cross the
 * boundary as BSTRs, VARIANTs, CURRENCY values, interface pointers or SAFEARRAYs, as each
 * attribute declares. Nearly every parameter is [In, Out] by reference, so the object can
 * overwrite the caller's variables, and C# callers must pass assignable variables rather than
 * literals. Nothing in this declaration enforces the order in which the members are called; any
 * such rule lives inside the COM object.
 */
namespace PrinterDriverV10
{
    using ADODB;
    using BoxObjects;
    using CustomDLLManager;
    using Due_AxonManager;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security;

    /// <summary>
    /// Because the class has ComImport and this Guid, `new FiscalDriverClass()` asks COM to create
    /// the object registered under that CLSID. If none is registered, construction throws a
    /// COMException before any method runs. ClassInterfaceType.None means no extra class interface
    /// is generated, so callers reach the object only through the two implemented interfaces.
    /// Signatures must stay identical to those interface members, or calls will bind or marshal
    /// wrongly.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("57EE4C69-0AC4-4AD7-BDF1-6877FF658EBF")]
    public class FiscalDriverClass : _FiscalDriver, FiscalDriver
    {
        /// <summary>
        /// Takes two doubles, then the port as a ref short. The port is sent in and copied back
        /// after the call, so the caller's variable may hold a different value afterwards. Under
        /// COM marshaling the bool result travels as a VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030002)]
        public virtual extern bool StampaFiscaleTrendNumero([In] double varNrPartenza, [In] double varNrArrivo, [In, Out] ref short ComPortStampante);
        /// <summary>
        /// Unlike the method above, the two numeric bounds are shorts, which limits them to
        /// -32768..32767, and a BSTR date string comes first. The COM object decides the format of
        /// that string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030003)]
        public virtual extern bool StampaFiscaleTrendNumeroEx([In, MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In] short varNrPartenza, [In] short varNrArrivo, [In, Out] ref short ComPortStampante);
        /// <summary>
        /// Returns only a bool and takes the port by reference, like the methods above.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030004)]
        public virtual extern bool SbloccoStampaFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Takes no arguments, unlike the method above, so its behaviour can depend only on state
        /// held by the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030005)]
        public virtual extern bool SbloccoStampaNonFiscale();
        /// <summary>
        /// Both range ends are passed as BSTR strings rather than numbers, so all parsing and
        /// validation of them happens on the COM side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030006)]
        public virtual extern bool StampaFiscaleTrendData([In, MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [In, MarshalAs(UnmanagedType.BStr)] string varDataArrivo, [In, Out] ref short ComPortStampante);
        /// <summary>
        /// Returns a resChiusura rather than a bool or DevStat. StampaRapportoX further down shares
        /// this return type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030007)]
        public virtual extern resChiusura ChiusuraFiscaleCassa([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Returns a bool. getStatoStampanteFiscale (DispId 0x60030041) takes the same port
        /// argument but returns a BSTR string instead.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030008)]
        public virtual extern bool TestaStatoStampanteFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// The return value is marked MarshalAs Struct, so it arrives as a VARIANT and is converted
        /// to the managed object matching its variant type. Both shorts are [In, Out], so the
        /// callee can write values back into them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030009)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object GetNumCaratteri([In, Out] ref short NumCaratteriFiscale, [In, Out] ref short NumCaratteriNonFiscale);
        /// <summary>
        /// Takes ten by-reference parameters in a fixed order: a short, eight BSTR strings, then a
        /// short. Arguments bind by position, so swapping two string arguments still compiles and
        /// marshals without error. ImpostaFormato_Ext (0x60030051) replaces the three ...Top
        /// strings with a single Array.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000a)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ImpostaFormato([In, Out] ref short NumeroCaratteri, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia1Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia2Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia3Top, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [In, Out] ref short PrecDecimale);
        /// <summary>
        /// Returns DevStat, the status type used by most operations below. The printer-name string
        /// is optional, with a recorded default of an empty string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000b)]
        public virtual extern DevStat InizializzaScontrino([In, Out] ref bool NonPagato, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);
        /// <summary>
        /// Takes only the port. ApriTransazioneNonFiscale below adds an optional string but, unlike
        /// InizializzaScontrino, records no default value for it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000c)]
        public virtual extern DevStat ApriTransazioneFiscale([In, Out] ref short ComPortStampante);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000d)]
        public virtual extern DevStat ApriTransazioneNonFiscale([In, Out] ref short ComPortStampante, [In, Out, Optional, MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);
        /// <summary>
        /// Takes no port or other argument and returns a DevStat.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000e)]
        public virtual extern DevStat ChiusuraTransazioneNonFiscale();
        /// <summary>
        /// Its only parameter is an optional BSTR with an empty-string default.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000f)]
        public virtual extern DevStat ChiusuraTransazioneFiscale([In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string Micrelec_File);
        /// <summary>
        /// Returns a plain int with no parameters, so the value comes entirely from the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030010)]
        public virtual extern int OperazioneUltimoScontrinoStampato();
        /// <summary>
        /// The barcode string goes in as a BSTR by reference and may be replaced on return; the
        /// result is a VARIANT. StampaBarcodeNonFiscale (0x60030012) has the identical signature,
        /// so only the method chosen distinguishes the two calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030011)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object StampaBarcode([In, Out, MarshalAs(UnmanagedType.BStr)] ref string BC);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030012)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object StampaBarcodeNonFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string BC);
        /// <summary>
        /// The amount is a double, not a decimal or CURRENCY, so a value such as 0.1 carries binary
        /// floating-point rounding. The strings come in the order strRigaDescrizione2, aliquotaIva,
        /// strRigaDescrizione, with the second description before the first, and bind by position.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030013)]
        public virtual extern DevStat OperazioneVendita([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Has the same parameter list as OperazioneVendita. Each Ext level below appends
        /// parameters to this list and never reorders it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030014)]
        public virtual extern DevStat OperazioneBonifico([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Ext2 appends two doubles, qta and varUnitario, after the int idReparto from the Ext
        /// level. Nothing in the signature ties vartotale to qta × varUnitario: for example, 2, 1.5
        /// and 3.0 are three separate inputs, and any consistency check is up to the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030015)]
        public virtual extern DevStat OperazioneVenditaExt2([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario);
        /// <summary>
        /// Mirrors OperazioneVenditaExt2 with identical parameter types and order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030016)]
        public virtual extern DevStat OperazioneBonificoExt2([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario);
        /// <summary>
        /// Appends int idReparto after the five base parameters; Ext2 above then appends qta and
        /// varUnitario after it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030017)]
        public virtual extern DevStat OperazioneVenditaExt([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto);
        /// <summary>
        /// Mirrors OperazioneVenditaExt with identical parameter types and order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030018)]
        public virtual extern DevStat OperazioneBonificoExt([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto);
        /// <summary>
        /// Passes a single command string as a BSTR by reference. Its content is interpreted
        /// entirely by the COM object and may be rewritten on return.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030019)]
        public virtual extern DevStat InviaComandiParticolari([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Comando);
        /// <summary>
        /// Both the amount and the percentage are strings, unlike the double amounts used for sale
        /// lines, so numeric formatting such as the decimal separator is left to the caller and the
        /// COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001a)]
        public virtual extern DevStat OperazioneSconto([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Ext appends a TipoSconto by reference. OperazioneScontoAddPrefix (0x6003005a) takes this
        /// same list plus a prefix string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001b)]
        public virtual extern DevStat OperazioneScontoExt([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato);
        /// <summary>
        /// Takes the same three parameters as OperazioneSconto. OperazioneScontoTotaleExt appends
        /// TipoSconto, and OperazioneScontoTotaleExt2 (0x60030047) appends bool isOmaggio after
        /// that.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001c)]
        public virtual extern DevStat OperazioneScontoTotale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001d)]
        public virtual extern DevStat OperazioneScontoTotaleExt([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato);
        /// <summary>
        /// Takes only the OperazioneNonFiscale flag that the sale, discount and payment operations
        /// also carry.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001e)]
        public virtual extern DevStat OperazioneSubTotale([In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Takes a double amount, a payment-type string and the flag. Variants below add an int and
        /// DateTime reference pair, a TotaleTransazione double or a description string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001f)]
        public virtual extern DevStat OperazioneNonPagato([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// A DateTime by reference is marshaled as an OLE DATE, which is a double. Both the int and
        /// the DateTime are [In, Out], so the object can set them and the caller reads them back
        /// from its own variables.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030020)]
        public virtual extern DevStat OperazioneNonPagatoReturnRifScontrino([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino);
        /// <summary>
        /// Takes the same three parameter types as OperazioneNonPagato but is a separate member
        /// with its own DispId. The OperazionePagamento variants below build on this list.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030021)]
        public virtual extern DevStat OperazionePagamento([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Appends Valuta (BSTR) and Cambio (double) to the OperazionePagamento list.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030022)]
        public virtual extern DevStat OperazionePagamentoValuta([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio);
        /// <summary>
        /// Inserts DescrizionePagamento before the OperazioneNonFiscale flag, so its order differs
        /// from OperazionePagamentoValuta, not only its length. A call written for the Valuta
        /// variant cannot simply gain an extra trailing argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030023)]
        public virtual extern DevStat OperazionePagamentoExtended([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, [In, Out] ref bool OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio);
        /// <summary>
        /// The two totals are marshaled as OLE CURRENCY, a 64-bit integer scaled by 10,000, so they
        /// keep at most four decimal places. Their DecimalConstant default has scale 0, sign byte
        /// 0x80 (negative) and low word 1, which gives -1 when the argument is omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030024)]
        public virtual extern DevStat OperazioneDisplay([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo3, [In, Out, Optional, MarshalAs(UnmanagedType.Currency), DecimalConstant(0, 0x80, 0u, 0u, 1u)] ref decimal TotaleScontrino, [In, Out, Optional, MarshalAs(UnmanagedType.Currency), DecimalConstant(0, 0x80, 0u, 0u, 1u)] ref decimal TotaleResto);
        /// <summary>
        /// Takes no arguments and returns a DevStat.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030025)]
        public virtual extern DevStat OperazioneAnnulloScontrino();
        /// <summary>
        /// Takes only the OperazioneNonFiscale flag by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030026)]
        public virtual extern DevStat OperazioneChiusuraFiscale([In, Out] ref bool OperazioneNonFiscale);
        /// <summary>
        /// Takes a DevStat by reference together with two bool flags and returns a VARIANT. All
        /// three are [In, Out], so the callee can update each of them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030027)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object TestErroreOlivetti([In, Out] ref DevStat rsfis, [In, Out] ref bool ErroreStampante, [In, Out] ref bool CartaQuasiEsaurita);
        /// <summary>
        /// Takes no parameters and returns a VARIANT. Calling it does not release the managed
        /// wrapper; that happens through Marshal.ReleaseComObject or when the wrapper is collected.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030028)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object CloseFiscalDriver();
        /// <summary>
        /// Takes the port by reference and returns a VARIANT rather than a DevStat.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030029)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object RipristinaAnomaliaCarta([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Returns a DevStat. The two ApriCassettoManuale variants below take the same single port
        /// argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003002a)]
        public virtual extern DevStat ApriCassetto([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Takes only the port by reference and returns a DevStat.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003002b)]
        public virtual extern DevStat RistampaUltimaTransazione([In, Out] ref short ComPortStampante);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003002c)]
        public virtual extern DevStat ApriCassettoManualeConTestConnessione([In, Out] ref short ComPortStampante);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003002d)]
        public virtual extern DevStat ApriCassettoManuale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// Takes three BSTRs followed by two optional font shorts, each with a recorded default of
        /// 1. The price is passed as a string, not a number. ScriviRigaNonFiscaleNAccr has
        /// identical types and order; only the font parameter names differ.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003002e)]
        public virtual extern DevStat ScriviRigaNonFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [In, Out, Optional, DefaultParameterValue((short)1)] ref short LarghezzaFont, [In, Out, Optional, DefaultParameterValue((short)1)] ref short AltezzaFont);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003002f)]
        public virtual extern DevStat ScriviRigaNonFiscaleNAccr([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [In, Out, Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        /// <summary>
        /// Takes one text BSTR plus the same two optional font shorts, each defaulting to 1. The
        /// Fondo variant below has the identical signature.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030030)]
        public virtual extern DevStat ScriviRigaDescrittivaFiscale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030031)]
        public virtual extern DevStat ScriviRigaDescrittivaFiscaleFondo([In, Out, MarshalAs(UnmanagedType.BStr)] ref string Testo1, [In, Out, Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        /// <summary>
        /// The Promo variant puts a short riga before the text, so its first argument is a number
        /// rather than the string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030032)]
        public virtual extern DevStat ScriviRigaDescrittivaFiscalePromo([In, Out] ref short riga, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string testo, [In, Out, Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        /// <summary>
        /// Takes only the port. No date or time is passed, so whatever value reaches the device is
        /// produced by the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030033)]
        public virtual extern DevStat SetDataOraPrinter([In, Out] ref short ComPortStampante);
        /// <summary>
        /// The default prefix literal "C.F.\\P.IVA: " contains a single backslash once C# escaping
        /// is applied, and it ends with a colon and a space. The font shorts again default to 1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030037)]
        public virtual extern DevStat ScriviCodiceFiscalePartitaIva([In, Out, MarshalAs(UnmanagedType.BStr)] ref string CF_PIVA, [In, Out, Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [In, Out, Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100, [In, Out, Optional, DefaultParameterValue("C.F.\\P.IVA: "), MarshalAs(UnmanagedType.BStr)] ref string prefissoCFPIVA);
        /// <summary>
        /// Takes a bool and a database-name string by reference and returns a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030038)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object SetMultiAzienda([In, Out] ref bool isMultiAzienda, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);
        /// <summary>
        /// get_isLanMode and set_isLanMode share DispId 0x6803003d because they are the getter and
        /// setter of one COM property. The property pairs below follow the same pattern, each with
        /// its own DispId.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003d)]
        public virtual extern bool get_isLanMode();
        /// <summary>
        /// The setter takes its value as [In, Out] ref bool, so it must be called with a variable,
        /// not a literal.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003d)]
        public virtual extern void set_isLanMode([In, Out] ref bool p0);
        /// <summary>
        /// The address is exchanged as a BSTR. lanMode_Port (0x6803003a) is a string as well, not a
        /// number.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003c)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_lanMode_IP();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003c)]
        public virtual extern void set_lanMode_IP([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// Both accessors of modello exchange a BSTR. getListOfModelsByTipoECR also returns its
        /// result as a single BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003b)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_modello();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003b)]
        public virtual extern void set_modello([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003a)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_lanMode_Port();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803003a)]
        public virtual extern void set_lanMode_Port([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// COMmode_BaudRate is a string, while COMmode_ComPort (0x68030045) is a short.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030039)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_COMmode_BaudRate();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030039)]
        public virtual extern void set_COMmode_BaudRate([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// Takes the same port argument as TestaStatoStampanteFiscale but returns BSTR text instead
        /// of a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030041)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string getStatoStampanteFiscale([In, Out] ref short ComPortStampante);
        /// <summary>
        /// PLUForSend is passed as a COM interface pointer by reference, so the object may replace
        /// the reference the caller holds; cancelPreviousPLU is a separate bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030042)]
        public virtual extern bool SendPLU([In, Out] ref short ComPortStampante, [In, Out, MarshalAs(UnmanagedType.Interface)] ref PLUForSend my_PluForSend, [In, Out] ref bool cancelPreviousPLU);
        /// <summary>
        /// Passes a file path as a BSTR and a bool, both by reference and both open to rewriting,
        /// and returns a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030043)]
        public virtual extern bool GetVenditeFromECR([In, Out] ref short ComPortStampante, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string pathFileVendite, [In, Out] ref bool isEseguiChiusuraFiscale);
        /// <summary>
        /// Takes the OperazionePagamentoExtended list with a trailing double TotaleTransazione.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030044)]
        public virtual extern DevStat OperazionePagamentoExtended2([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, [In, Out] ref bool OperazioneNonFiscale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string Valuta, [In, Out] ref double Cambio, [In, Out] ref double TotaleTransazione);
        /// <summary>
        /// Has the same short type as the per-call ComPortStampante parameters. Nothing in this
        /// declaration links the property to those parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030045)]
        public virtual extern short get_COMmode_ComPort();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030045)]
        public virtual extern void set_COMmode_ComPort([In, Out] ref short p0);
        /// <summary>
        /// Appends bool isOmaggio after the TipoSconto of OperazioneScontoTotaleExt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030047)]
        public virtual extern DevStat OperazioneScontoTotaleExt2([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato, [In, Out] ref bool isOmaggio);
        /// <summary>
        /// Appends a double TotaleTransazione to the OperazioneNonPagato list.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030048)]
        public virtual extern DevStat OperazioneNonPagatoExt([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref double TotaleTransazione);
        /// <summary>
        /// Appends TotaleTransazione after the int and DateTime reference pair of
        /// OperazioneNonPagatoReturnRifScontrino.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030049)]
        public virtual extern DevStat OperazioneNonPagatoReturnRifScontrinoExt([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino, [In, Out] ref double TotaleTransazione);
        /// <summary>
        /// Takes no parameters and returns one BSTR, whose layout is defined by the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003004d)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string getListOfModelsByTipoECR();
        /// <summary>
        /// numeroDocumento is a short, so it cannot exceed 32767. dataDocumento crosses as an OLE
        /// DATE.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003004f)]
        public virtual extern bool RistampaFatturaDaGDFE([In, Out] ref short ComPortStampante, [In, Out] ref short numeroDocumento, [In, Out] ref DateTime dataDocumento);
        /// <summary>
        /// vetRigheCortesia is a System.Array by reference with no MarshalAs, unlike the record
        /// SAFEARRAYs further down. The remaining parameters repeat ImpostaFormato from
        /// RigaIntestNonPagato onward.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030051)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ImpostaFormato_Ext([In, Out] ref short NumeroCaratteri, [In, Out] ref Array vetRigheCortesia, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, [In, Out] ref short PrecDecimale);
        /// <summary>
        /// ComPORT is the same short type as ComPortStampante elsewhere. TotaliDelGiorno is passed
        /// as an interface pointer by reference, and descrEsito can carry text back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030055)]
        public virtual extern bool getTotaliDelGiorno([In, Out] ref short ComPORT, [In, Out, MarshalAs(UnmanagedType.Interface)] ref TotaliDelGiorno TotaliGiornalieri, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string descrEsito);
        /// <summary>
        /// Appends a BSTR to the OperazioneVenditaExt2 list. The Bonifico twin names it codIvaExtra
        /// instead of codiceIvaExtra, but the type and position match.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030057)]
        public virtual extern DevStat OperazioneVenditaCodIvaExtra([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string codiceIvaExtra);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030058)]
        public virtual extern DevStat OperazioneBonificoCodIvaExtra([In, Out] ref double vartotale, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int idReparto, [In, Out] ref double qta, [In, Out] ref double varUnitario, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string codIvaExtra);
        /// <summary>
        /// Takes the OperazioneScontoExt list plus a trailing prefix string sPrefix.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003005a)]
        public virtual extern DevStat OperazioneScontoAddPrefix([In, Out, MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref TipoSconto TipoScontoApplicato, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string sPrefix);
        /// <summary>
        /// The trailing description is optional here, with an empty-string default.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003005c)]
        public virtual extern DevStat OperazioneNonPagatoConDescrizione([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);
        /// <summary>
        /// The description is required here, unlike in the ConDescrizione method above.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003005d)]
        public virtual extern DevStat OperazioneNonPagatoReturnRifScontrinoConDescrizione([In, Out] ref double ImportoEuro, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [In, Out] ref bool OperazioneNonFiscale, [In, Out] ref int NumScontrino, [In, Out] ref DateTime DataScontrino, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);
        /// <summary>
        /// The kRapportoX value and strEsito are [In, Out] alongside the port, so either can be
        /// rewritten. The method returns a resChiusura like ChiusuraFiscaleCassa.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030061)]
        public virtual extern resChiusura StampaRapportoX([In, Out] ref short ComPortStampante, [In, Out] ref kRapportoX tipoRapporto, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string strEsito);
        /// <summary>
        /// retTotali is marshaled as a SAFEARRAY of VT_RECORD elements laid out as
        /// TotaliPerReparto. The callee can replace the whole array, so callers must read the
        /// returned Array, and NumLetture is a short written back with it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030065)]
        public virtual extern bool getTotaliPerReparto([In, Out] ref short ComPORT, [In, Out, MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(TotaliPerReparto))] ref Array retTotali, [In, Out] ref short NumLetture);
        /// <summary>
        /// Uses the same TotaliPerReparto record type for its array as getTotaliPerReparto; only
        /// the name of the trailing short differs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030066)]
        public virtual extern bool getTotaliPerIncasso([In, Out] ref short ComPORT, [In, Out, MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(TotaliPerReparto))] ref Array retTotali, [In, Out] ref short retNumLetture);
    }
}
