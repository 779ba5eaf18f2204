/*
 * Declares the managed view of a COM fiscal-printer driver so .NET code can call it without late
 * binding. The runtime binds calls on FiscalDriver___v3 to the COM interface named by the Guid,
 * passing strings as BSTR, object results as VARIANT and record arrays as SAFEARRAYs. Nearly every
 * argument is by reference, so the COM side may write values back into the caller's variables.
 * Most operations report through a BoxObjects.DevStat; the rest return bool, a VARIANT, a string
 * or a resChiusura. There is no logic here: the member order, signatures and DispIds are the whole
 * contract.
 */
namespace PrinterDriverV10
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport means there is no managed implementation; an instance comes from casting a COM
    /// object to this interface. The runtime asks the object for the interface by this Guid, and
    /// the cast throws InvalidCastException if the object does not expose it. With no InterfaceType
    /// attribute the interface is treated as dual, so early-bound calls go through the vtable in
    /// declaration order. Reordering, inserting or removing members shifts every slot after the
    /// change.
    /// </summary>
    [ComImport, Guid("9B7DCDD5-F5EC-4232-978B-AC2675A95F8C"), TypeLibType(0x10)]
    public interface FiscalDriver___v3
    {
        /// <summary>
        /// The setter's value is marshaled in one direction only. The getter and setter share one
        /// DispId, so they address the same dispatch member.
        /// </summary>
        [DispId(0x68030001)]
        tipoECR TipoStampanteFiscale { get; [param: In] set; }
        /// <summary>
        /// An object return marked UnmanagedType.Struct comes back as a VARIANT. Both arrays are
        /// passed by reference, so the callee may replace the caller's arrays rather than only fill
        /// them.
        /// </summary>
        [DispId(0x68030000)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_ListOfFiscalDriver(ref Array idFiscal, ref Array DescrFiscal);
        /// <summary>
        /// Unlike the Ex form below, the range bounds here are doubles, and no start date is
        /// passed.
        /// </summary>
        [DispId(0x60030002)]
        bool StampaFiscaleTrendNumero(double varNrPartenza, double varNrArrivo, ref short ComPortStampante);
        /// <summary>
        /// The start date travels as BSTR text rather than as a DateTime. The numeric bounds here
        /// are shorts, which limits them to the short range.
        /// </summary>
        [DispId(0x60030003)]
        bool StampaFiscaleTrendNumeroEx([MarshalAs(UnmanagedType.BStr)] string varDataPartenza, short varNrPartenza, short varNrArrivo, ref short ComPortStampante);
        [DispId(0x60030004)]
        bool SbloccoStampaFiscale(ref short ComPortStampante);
        [DispId(0x60030005)]
        bool SbloccoStampaNonFiscale();
        [DispId(0x60030006)]
        bool StampaFiscaleTrendData([MarshalAs(UnmanagedType.BStr)] string varDataPartenza, [MarshalAs(UnmanagedType.BStr)] string varDataArrivo, ref short ComPortStampante);
        [DispId(0x60030007)]
        PrinterDriverV10.resChiusura ChiusuraFiscaleCassa(ref short ComPortStampante);
        [DispId(0x60030008)]
        bool TestaStatoStampanteFiscale(ref short ComPortStampante);
        [DispId(0x60030009)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetNumCaratteri(ref short NumCaratteriFiscale, ref short NumCaratteriNonFiscale);
        /// <summary>
        /// Every text argument is a by-reference BSTR, so the callee can rewrite any caption the
        /// caller passes in. PrecDecimale travels as a short next to NumeroCaratteri.
        /// </summary>
        [DispId(0x6003000a)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato(ref short NumeroCaratteri, [MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia1Top, [MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia2Top, [MarshalAs(UnmanagedType.BStr)] ref string RigaCortesia3Top, [MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, ref short PrecDecimale);
        /// <summary>
        /// When the optional printer name is omitted, the caller's side supplies the empty string
        /// from DefaultParameterValue.
        /// </summary>
        [DispId(0x6003000b)]
        BoxObjects.DevStat InizializzaScontrino(ref bool NonPagato, [Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] ref string NomestampantePrt100);
        [DispId(0x6003000c)]
        BoxObjects.DevStat ApriTransazioneFiscale(ref short ComPortStampante);
        [DispId(0x6003000d)]
        BoxObjects.DevStat ApriTransazioneNonFiscale(ref short ComPortStampante, [Optional, MarshalAs(UnmanagedType.BStr)] ref string NomestampantePrt100);
        [DispId(0x6003000e)]
        BoxObjects.DevStat ChiusuraTransazioneNonFiscale();
        [DispId(0x6003000f)]
        BoxObjects.DevStat ChiusuraTransazioneFiscale([Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] ref string Micrelec_File);
        [DispId(0x60030010)]
        int OperazioneUltimoScontrinoStampato();
        [DispId(0x60030011)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcode([MarshalAs(UnmanagedType.BStr)] ref string BC);
        [DispId(0x60030012)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object StampaBarcodeNonFiscale([MarshalAs(UnmanagedType.BStr)] ref string BC);
        /// <summary>
        /// The sale-line family shares these five leading parameters. Ext adds idReparto, Ext2 adds
        /// idReparto, qta and varUnitario, and CodIvaExtra adds a code string after those. Ext2
        /// sits before Ext in vtable order, and that order must be kept.
        /// </summary>
        [DispId(0x60030013)]
        BoxObjects.DevStat OperazioneVendita(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale);
        /// <summary>
        /// This mirrors OperazioneVendita parameter for parameter, under its own DispId and vtable
        /// slot.
        /// </summary>
        [DispId(0x60030014)]
        BoxObjects.DevStat OperazioneBonifico(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale);
        [DispId(0x60030015)]
        BoxObjects.DevStat OperazioneVenditaExt2(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale, ref int idReparto, ref double qta, ref double varUnitario);
        [DispId(0x60030016)]
        BoxObjects.DevStat OperazioneBonificoExt2(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale, ref int idReparto, ref double qta, ref double varUnitario);
        [DispId(0x60030017)]
        BoxObjects.DevStat OperazioneVenditaExt(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale, ref int idReparto);
        [DispId(0x60030018)]
        BoxObjects.DevStat OperazioneBonificoExt(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale, ref int idReparto);
        [DispId(0x60030019)]
        BoxObjects.DevStat InviaComandiParticolari([MarshalAs(UnmanagedType.BStr)] ref string Comando);
        /// <summary>
        /// The amount and the percentage both travel as BSTR text, not as numbers.
        /// </summary>
        [DispId(0x6003001a)]
        BoxObjects.DevStat OperazioneSconto([MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, ref bool OperazioneNonFiscale);
        /// <summary>
        /// This adds a by-reference TipoSconto after the three OperazioneSconto arguments.
        /// </summary>
        [DispId(0x6003001b)]
        BoxObjects.DevStat OperazioneScontoExt([MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, ref bool OperazioneNonFiscale, ref PrinterDriverV10.TipoSconto TipoScontoApplicato);
        [DispId(0x6003001c)]
        BoxObjects.DevStat OperazioneScontoTotale([MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, ref bool OperazioneNonFiscale);
        [DispId(0x6003001d)]
        BoxObjects.DevStat OperazioneScontoTotaleExt([MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, ref bool OperazioneNonFiscale, ref PrinterDriverV10.TipoSconto TipoScontoApplicato);
        [DispId(0x6003001e)]
        BoxObjects.DevStat OperazioneSubTotale(ref bool OperazioneNonFiscale);
        [DispId(0x6003001f)]
        BoxObjects.DevStat OperazioneNonPagato(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale);
        /// <summary>
        /// DateTime is marshaled to COM as an OLE DATE. Because it is by reference, the callee can
        /// hand a receipt date back together with NumScontrino.
        /// </summary>
        [DispId(0x60030020)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrino(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale, ref int NumScontrino, ref DateTime DataScontrino);
        [DispId(0x60030021)]
        BoxObjects.DevStat OperazionePagamento(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale);
        /// <summary>
        /// The currency code and exchange rate follow the three arguments shared with
        /// OperazionePagamento.
        /// </summary>
        [DispId(0x60030022)]
        BoxObjects.DevStat OperazionePagamentoValuta(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale, [MarshalAs(UnmanagedType.BStr)] ref string Valuta, ref double Cambio);
        [DispId(0x60030023)]
        BoxObjects.DevStat OperazionePagamentoExtended(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, ref bool OperazioneNonFiscale, [MarshalAs(UnmanagedType.BStr)] ref string Valuta, ref double Cambio);
        /// <summary>
        /// The two decimals are marshaled as OLE CURRENCY, a 64-bit integer scaled by 10,000, so
        /// they keep at most four decimal places and must fit that range. DecimalConstant(0, 0x80,
        /// 0, 0, 1) means scale 0, a negative sign and magnitude 1. An omitted total therefore
        /// defaults to -1.
        /// </summary>
        [DispId(0x60030024)]
        BoxObjects.DevStat OperazioneDisplay([MarshalAs(UnmanagedType.BStr)] ref string Testo1, [MarshalAs(UnmanagedType.BStr)] ref string Testo2, [MarshalAs(UnmanagedType.BStr)] ref string Testo3, [Optional, MarshalAs(UnmanagedType.Currency), DecimalConstant(0, 0x80, 0, 0, 1)] ref decimal TotaleScontrino, [Optional, MarshalAs(UnmanagedType.Currency), DecimalConstant(0, 0x80, 0, 0, 1)] ref decimal TotaleResto);
        [DispId(0x60030025)]
        BoxObjects.DevStat OperazioneAnnulloScontrino();
        [DispId(0x60030026)]
        BoxObjects.DevStat OperazioneChiusuraFiscale(ref bool OperazioneNonFiscale);
        /// <summary>
        /// The DevStat is passed by reference along with two bool flags, so all three can be
        /// rewritten by the callee. The result is still a VARIANT.
        /// </summary>
        [DispId(0x60030027)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object TestErroreOlivetti(ref BoxObjects.DevStat rsfis, ref bool ErroreStampante, ref bool CartaQuasiEsaurita);
        [DispId(0x60030028)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object CloseFiscalDriver();
        [DispId(0x60030029)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object RipristinaAnomaliaCarta(ref short ComPortStampante);
        [DispId(0x6003002a)]
        BoxObjects.DevStat ApriCassetto(ref short ComPortStampante);
        [DispId(0x6003002b)]
        BoxObjects.DevStat RistampaUltimaTransazione(ref short ComPortStampante);
        [DispId(0x6003002c)]
        BoxObjects.DevStat ApriCassettoManualeConTestConnessione(ref short ComPortStampante);
        [DispId(0x6003002d)]
        BoxObjects.DevStat ApriCassettoManuale(ref short ComPortStampante);
        /// <summary>
        /// Omitted font width and height default to (short)1. Both are by reference like every
        /// other argument.
        /// </summary>
        [DispId(0x6003002e)]
        BoxObjects.DevStat ScriviRigaNonFiscale([MarshalAs(UnmanagedType.BStr)] ref string Testo1, [MarshalAs(UnmanagedType.BStr)] ref string Testo2, [MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [Optional, DefaultParameterValue((short)1)] ref short LarghezzaFont, [Optional, DefaultParameterValue((short)1)] ref short AltezzaFont);
        [DispId(0x6003002f)]
        BoxObjects.DevStat ScriviRigaNonFiscaleNAccr([MarshalAs(UnmanagedType.BStr)] ref string Testo1, [MarshalAs(UnmanagedType.BStr)] ref string Testo2, [MarshalAs(UnmanagedType.BStr)] ref string Prezzo, [Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        [DispId(0x60030030)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscale([MarshalAs(UnmanagedType.BStr)] ref string Testo1, [Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        [DispId(0x60030031)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscaleFondo([MarshalAs(UnmanagedType.BStr)] ref string Testo1, [Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        /// <summary>
        /// The riga short comes before the text here, and the font sizes default to 1 as in the
        /// other descriptive-line calls.
        /// </summary>
        [DispId(0x60030032)]
        BoxObjects.DevStat ScriviRigaDescrittivaFiscalePromo(ref short riga, [MarshalAs(UnmanagedType.BStr)] ref string testo, [Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100);
        [DispId(0x60030033)]
        BoxObjects.DevStat SetDataOraPrinter(ref short ComPortStampante);
        /// <summary>
        /// In C# source "\\" is a single backslash, so an omitted prefix sends the text C.F.\P.IVA:
        /// followed by a space.
        /// </summary>
        [DispId(0x60030037)]
        BoxObjects.DevStat ScriviCodiceFiscalePartitaIva([MarshalAs(UnmanagedType.BStr)] ref string CF_PIVA, [Optional, DefaultParameterValue((short)1)] ref short LarghezzaFontPrt100, [Optional, DefaultParameterValue((short)1)] ref short AltezzaFontPrt100, [Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("C.F.\\P.IVA: ")] ref string prefissoCFPIVA);
        [DispId(0x60030038)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SetMultiAzienda(ref bool isMultiAzienda, [MarshalAs(UnmanagedType.BStr)] ref string NomeDbAzienda);
        /// <summary>
        /// These accessors are declared as get_/set_ methods rather than properties because each
        /// setter takes its value by reference. Each pair shares one DispId, and the getter
        /// precedes the setter in every pair, which fixes their vtable slots.
        /// </summary>
        [DispId(0x6803003d)]
        bool get_isLanMode();
        [DispId(0x6803003d)]
        void set_isLanMode(ref bool p0);
        [DispId(0x6803003c)]
        string get_lanMode_IP();
        [DispId(0x6803003c)]
        void set_lanMode_IP(ref string rhs);
        [DispId(0x6803003b)]
        string get_modello();
        [DispId(0x6803003b)]
        void set_modello(ref string rhs);
        [DispId(0x6803003a)]
        string get_lanMode_Port();
        [DispId(0x6803003a)]
        void set_lanMode_Port(ref string rhs);
        [DispId(0x68030039)]
        string get_COMmode_BaudRate();
        [DispId(0x68030039)]
        void set_COMmode_BaudRate(ref string rhs);
        /// <summary>
        /// The status is returned as a BSTR string rather than as a DevStat.
        /// </summary>
        [DispId(0x60030041)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getStatoStampanteFiscale(ref short ComPortStampante);
        /// <summary>
        /// The PLU object is passed as an interface pointer by reference, so the callee may
        /// substitute another object.
        /// </summary>
        [DispId(0x60030042)]
        bool SendPLU(ref short ComPortStampante, [MarshalAs(UnmanagedType.Interface)] ref PrinterDriverV10.PLUForSend my_PluForSend, ref bool cancelPreviousPLU);
        /// <summary>
        /// The output file path is a by-reference BSTR, and the bool chooses whether a fiscal
        /// closure is also run.
        /// </summary>
        [DispId(0x60030043)]
        bool GetVenditeFromECR(ref short ComPortStampante, [MarshalAs(UnmanagedType.BStr)] ref string pathFileVendite, ref bool isEseguiChiusuraFiscale);
        /// <summary>
        /// This extends OperazionePagamentoExtended with a trailing TotaleTransazione.
        /// </summary>
        [DispId(0x60030044)]
        BoxObjects.DevStat OperazionePagamentoExtended2(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, [MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento, ref bool OperazioneNonFiscale, [MarshalAs(UnmanagedType.BStr)] ref string Valuta, ref double Cambio, ref double TotaleTransazione);
        /// <summary>
        /// This is an interface-typed property whose setter passes the pointer in one direction
        /// only. It sits between methods, so its accessors take their own vtable slots at this
        /// point.
        /// </summary>
        [DispId(0x4003004c)]
        Due_AxonManager.AxonManager axnPrinter { [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// The serial port is exposed as a short, with the same get_/set_ pattern as the
        /// string-valued settings above.
        /// </summary>
        [DispId(0x68030045)]
        short get_COMmode_ComPort();
        [DispId(0x68030045)]
        void set_COMmode_ComPort(ref short rhs);
        /// <summary>
        /// This is OperazioneScontoTotaleExt with an extra by-reference isOmaggio flag at the end.
        /// </summary>
        [DispId(0x60030047)]
        BoxObjects.DevStat OperazioneScontoTotaleExt2([MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, ref bool OperazioneNonFiscale, ref PrinterDriverV10.TipoSconto TipoScontoApplicato, ref bool isOmaggio);
        [DispId(0x60030048)]
        BoxObjects.DevStat OperazioneNonPagatoExt(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale, ref double TotaleTransazione);
        /// <summary>
        /// This adds TotaleTransazione to OperazioneNonPagatoReturnRifScontrino and keeps the
        /// DateTime by reference.
        /// </summary>
        [DispId(0x60030049)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoExt(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale, ref int NumScontrino, ref DateTime DataScontrino, ref double TotaleTransazione);
        [DispId(0x6003004d)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getListOfModelsByTipoECR();
        [DispId(0x6003004f)]
        bool RistampaFatturaDaGDFE(ref short ComPortStampante, ref short numeroDocumento, ref DateTime dataDocumento);
        /// <summary>
        /// One array, vetRigheCortesia, takes the place of the three top courtesy strings of
        /// ImpostaFormato. The remaining parameters keep their order.
        /// </summary>
        [DispId(0x60030051)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object ImpostaFormato_Ext(ref short NumeroCaratteri, ref Array vetRigheCortesia, [MarshalAs(UnmanagedType.BStr)] ref string RigaIntestNonPagato, [MarshalAs(UnmanagedType.BStr)] ref string rigaChiusNonPagato, [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia1Bottom, [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia2Bottom, [MarshalAs(UnmanagedType.BStr)] ref string rigaCortesia3Bottom, ref short PrecDecimale);
        /// <summary>
        /// Like axnPrinter, this is an interface-typed property with an In-only setter.
        /// </summary>
        [DispId(0x40030059)]
        CustomDLLManager.CustomKube_Scontrino CustomManager { [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// The totals object is passed as an interface by reference, and descrEsito is a
        /// by-reference BSTR the callee can fill.
        /// </summary>
        [DispId(0x60030055)]
        bool getTotaliDelGiorno(ref short ComPORT, [MarshalAs(UnmanagedType.Interface)] ref PrinterDriverV10.TotaliDelGiorno TotaliGiornalieri, [MarshalAs(UnmanagedType.BStr)] ref string descrEsito);
        [DispId(0x60030057)]
        BoxObjects.DevStat OperazioneVenditaCodIvaExtra(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale, ref int idReparto, ref double qta, ref double varUnitario, [MarshalAs(UnmanagedType.BStr)] ref string codiceIvaExtra);
        /// <summary>
        /// This mirrors OperazioneVenditaCodIvaExtra, although its last parameter is named
        /// codIvaExtra.
        /// </summary>
        [DispId(0x60030058)]
        BoxObjects.DevStat OperazioneBonificoCodIvaExtra(ref double vartotale, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione2, [MarshalAs(UnmanagedType.BStr)] ref string aliquotaIva, [MarshalAs(UnmanagedType.BStr)] ref string strRigaDescrizione, ref bool OperazioneNonFiscale, ref int idReparto, ref double qta, ref double varUnitario, [MarshalAs(UnmanagedType.BStr)] ref string codIvaExtra);
        /// <summary>
        /// This is OperazioneScontoExt plus a trailing by-reference sPrefix string.
        /// </summary>
        [DispId(0x6003005a)]
        BoxObjects.DevStat OperazioneScontoAddPrefix([MarshalAs(UnmanagedType.BStr)] ref string ImportoSconto, [MarshalAs(UnmanagedType.BStr)] ref string strPercSconto, ref bool OperazioneNonFiscale, ref PrinterDriverV10.TipoSconto TipoScontoApplicato, [MarshalAs(UnmanagedType.BStr)] ref string sPrefix);
        /// <summary>
        /// When DescrizionePagamento is omitted, it is sent as the empty string.
        /// </summary>
        [DispId(0x6003005c)]
        BoxObjects.DevStat OperazioneNonPagatoConDescrizione(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale, [Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] ref string DescrizionePagamento);
        [DispId(0x6003005d)]
        BoxObjects.DevStat OperazioneNonPagatoReturnRifScontrinoConDescrizione(ref double ImportoEuro, [MarshalAs(UnmanagedType.BStr)] ref string idTipoPagamentoCassa, ref bool OperazioneNonFiscale, ref int NumScontrino, ref DateTime DataScontrino, [MarshalAs(UnmanagedType.BStr)] ref string DescrizionePagamento);
        /// <summary>
        /// This returns the same resChiusura type as ChiusuraFiscaleCassa. The kRapportoX selector
        /// and strEsito are both by reference.
        /// </summary>
        [DispId(0x60030061)]
        PrinterDriverV10.resChiusura StampaRapportoX(ref short ComPortStampante, ref PrinterDriverV10.kRapportoX tipoRapporto, [MarshalAs(UnmanagedType.BStr)] ref string strEsito);
        /// <summary>
        /// The array is a SAFEARRAY of VT_RECORD whose elements are TotaliPerReparto. That struct's
        /// layout must match the record the COM side describes, or element data is misread.
        /// NumLetture travels alongside it by reference.
        /// </summary>
        [DispId(0x60030065)]
        bool getTotaliPerReparto(ref short ComPORT, [MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(PrinterDriverV10.TotaliPerReparto))] ref Array retTotali, ref short NumLetture);
        /// <summary>
        /// This uses the same TotaliPerReparto record type as getTotaliPerReparto, so the two calls
        /// share one element layout. Only the count parameter's name differs.
        /// </summary>
        [DispId(0x60030066)]
        bool getTotaliPerIncasso(ref short ComPORT, [MarshalAs(UnmanagedType.SafeArray, SafeArraySubType=VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(PrinterDriverV10.TotaliPerReparto))] ref Array retTotali, ref short retNumLetture);
    }
}
