/*
 * Declares the managed side of a COM interface, so .NET code can call properties and methods on an
 * existing COM object through the runtime's wrapper instead of implementing any logic here. Each
 * property appears as a get_/set_ pair sharing one DispId, and every parameter is declared ref
 * with In and Out, so the COM object can write new values back into the caller's variables.
 * Strings travel as BSTR, object results as VARIANT, and object arguments as interface pointers.
 * Callers reach the object only through these members, so the declarations must keep matching the
 * COM type exactly.
 */
using System;
using System.Runtime.InteropServices;
namespace zennoLia
{
    /// <summary>
    /// ComImport means the runtime never runs C# code for this interface; the Guid must equal the
    /// COM interface's IID or casting a COM object to it fails. With no InterfaceType attribute,
    /// calls go through the vtable, so member order here must match the COM type's layout, and
    /// reordering or inserting members would send calls to the wrong slots.
    /// </summary>
    [ComImport, Guid("392597C7-454A-41EC-9211-F6675DE6B190"), TypeLibType((short) 4304), ComConversionLoss]
    public interface _Comanda
    {
        /// <summary>
        /// The getter and the setter below share this DispId, which marks them as the two halves of
        /// one COM property; late-bound callers use the id, early-bound calls use declaration
        /// order.
        /// </summary>
        [DispId(0x68030021)]
        LinguaListino get_LinguaComanda();
        /// <summary>
        /// The setter takes its value by ref, so the COM side may alter the enum variable the
        /// caller passed in.
        /// </summary>
        [DispId(0x68030021)]
        void set_LinguaComanda([In, Out] ref LinguaListino p0);
        [DispId(0x6803001F)]
        OptionManager.tipoConsegnaAsporto get_tipoConsegna_ComandaAsporto();
        [DispId(0x6803001F)]
        void set_tipoConsegna_ComandaAsporto([In, Out] ref OptionManager.tipoConsegnaAsporto p0);
        /// <summary>
        /// Integer property accessors; on the COM side an int here is a 32-bit value, matching C#
        /// int.
        /// </summary>
        [DispId(0x6803001E)]
        int get_id();
        [DispId(0x6803001E)]
        void set_id([In, Out] ref int p0);
        /// <summary>
        /// This setter sits apart from its getter, which is declared several members later with the
        /// same DispId. Leave that order as it is, since vtable slots follow declaration order.
        /// </summary>
        [DispId(0x6803001D)]
        void set_numeroComanda([In, Out] ref int p0);
        [DispId(0x6803001C)]
        int get_idTesseraFidelity();
        [DispId(0x6803001C)]
        void set_idTesseraFidelity([In, Out] ref int p0);
        [DispId(0x6803001B)]
        int get_idAcconto();
        [DispId(0x6803001B)]
        void set_idAcconto([In, Out] ref int p0);
        [DispId(0x6803001D)]
        int get_numeroComanda();
        [DispId(0x60030023)]
        void eliminaComanda();
        /// <summary>
        /// Takes the table id by ref and returns an int; whether idTavolo is changed on return
        /// depends on the COM implementation.
        /// </summary>
        [DispId(0x60030024)]
        int getComandaTavolo([In, Out] ref int idTavolo);
        [DispId(0x60030025)]
        void SetListino([In, Out, MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze Listino);
        /// <summary>
        /// Trailing parameters are Optional with DefaultParameterValue, so a C# caller may omit
        /// them. For example, omitting the last three passes ordinamentoComanda_Crescente, false
        /// and lingua_Default.
        /// </summary>
        [DispId(0x60030026)]
        void loadExFromBackup([In, Out] ref int id, [In, Out] ref bool aggiornaStato, [Optional, In, Out, DefaultParameterValue(ordinamentoComanda.ordinamentoComanda_Crescente)] ref ordinamentoComanda tipoOrdinamentoComanda, [Optional, In, Out, DefaultParameterValue(false)] ref bool applicaCriteriOrdinamento, [Optional, In, Out, DefaultParameterValue(LinguaListino.lingua_Default)] ref LinguaListino LinguaComanda);
        /// <summary>
        /// Same optional tail as loadExFromBackup, with an extra idConto inserted after id; callers
        /// must pass arguments in this exact position order.
        /// </summary>
        [DispId(0x60030027)]
        void loadExFromBackupAndConto([In, Out] ref int id, [In, Out] ref int idConto, [In, Out] ref bool aggiornaStato, [Optional, In, Out, DefaultParameterValue(ordinamentoComanda.ordinamentoComanda_Crescente)] ref ordinamentoComanda tipoOrdinamentoComanda, [Optional, In, Out, DefaultParameterValue(false)] ref bool applicaCriteriOrdinamento, [Optional, In, Out, DefaultParameterValue(LinguaListino.lingua_Default)] ref LinguaListino LinguaComanda);
        [DispId(0x60030028)]
        void loadEx([In, Out] ref int id, [In, Out] ref bool aggiornaStato, [Optional, In, Out, DefaultParameterValue(ordinamentoComanda.ordinamentoComanda_Crescente)] ref ordinamentoComanda tipoOrdinamentoComanda, [Optional, In, Out, DefaultParameterValue(false)] ref bool applicaCriteriOrdinamento, [Optional, In, Out, DefaultParameterValue(LinguaListino.lingua_Default)] ref LinguaListino LinguaComanda);
        [DispId(0x6003002A)]
        void riabilitaRiga([In, Out] ref int idRiga);
        [DispId(0x6003002B)]
        void creaNuovaComanda([In, Out] ref int idTavolo, [In, Out] ref int idSala);
        /// <summary>
        /// The delivery time is marshalled as a BSTR; a null C# string is passed as a null BSTR.
        /// </summary>
        [DispId(0x6003002C)]
        void creaNuovaComandaAsporto([In, Out] ref int idCliente, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string oraConsegnaAsporto, [In, Out] ref OptionManager.tipoConsegnaAsporto tipoConsegnaAsporto);
        [DispId(0x6003002D)]
        void creaNuovaComandaAsportoByIdSala([In, Out] ref int idCliente, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string oraConsegnaAsporto, [In, Out] ref OptionManager.tipoConsegnaAsporto tipoConsegnaAsporto, [In, Out] ref int locIdSala);
        [DispId(0x6003002E)]
        void creaNuovaComandaVeloce();
        [DispId(0x6003002F)]
        void creaNuovaComandaVeloceCameriere([In, Out] ref int idUtente);
        /// <summary>
        /// Has the same optional parameters as addRiga, preceded by two extra required ones. The
        /// returned RigaComanda is a COM interface pointer wrapped by the runtime. serverBusyError
        /// is an in/out flag defaulting to false, so a caller that wants its value back must pass
        /// its own variable rather than omit it.
        /// </summary>
        [DispId(0x60030030)] [return: MarshalAs(UnmanagedType.Interface)]
        RigaComanda addRigaConChiaveCompositore([In, Out] ref int idUtente, [In, Out] ref int idChiaveCompositore, [In, Out] ref bool isCompositore_RigaPadre, [Optional, In, Out, DefaultParameterValue((double) 1.0)] ref double qtaToAdd, [Optional, In, Out, MarshalAs(UnmanagedType.Interface)] ref Pietanza pietanzaToAdd, [Optional, In, Out, DefaultParameterValue((short) -1)] ref short idListino, [Optional, In, Out, DefaultParameterValue(true)] ref bool CompattaComandaCorrente, [Optional, In, Out, DefaultParameterValue(-1)] ref int turno, [Optional, In, Out, DefaultParameterValue(true)] ref bool rigaStampabile, [Optional, In, Out, DefaultParameterValue(true)] ref bool refreshRiga, [Optional, In, Out, DefaultParameterValue(false)] ref bool serverBusyError, [Optional, In, Out, DefaultParameterValue((short) 1)] ref short famiglia, [Optional, In, Out, DefaultParameterValue(-1)] ref int idMenuDelGiorno, [Optional, In, Out, DefaultParameterValue(-1)] ref int idFidelityCard);
        /// <summary>
        /// Only idUtente is required; for example, a call with just idUtente passes qtaToAdd 1.0,
        /// no Pietanza, idListino -1, turno -1 and famiglia 1 as the COM side's defaults.
        /// </summary>
        [DispId(0x60030031)] [return: MarshalAs(UnmanagedType.Interface)]
        RigaComanda addRiga([In, Out] ref int idUtente, [Optional, In, Out, DefaultParameterValue((double) 1.0)] ref double qtaToAdd, [Optional, In, Out, MarshalAs(UnmanagedType.Interface)] ref Pietanza pietanzaToAdd, [Optional, In, Out, DefaultParameterValue((short) -1)] ref short idListino, [Optional, In, Out, DefaultParameterValue(true)] ref bool CompattaComandaCorrente, [Optional, In, Out, DefaultParameterValue(-1)] ref int turno, [Optional, In, Out, DefaultParameterValue(true)] ref bool rigaStampabile, [Optional, In, Out, DefaultParameterValue(true)] ref bool refreshRiga, [Optional, In, Out, DefaultParameterValue(false)] ref bool serverBusyError, [Optional, In, Out, DefaultParameterValue((short) 1)] ref short famiglia, [Optional, In, Out, DefaultParameterValue(-1)] ref int idMenuDelGiorno, [Optional, In, Out, DefaultParameterValue(-1)] ref int idFidelityCard);
        /// <summary>
        /// The result is marshalled as a VARIANT, so its managed type depends on what the COM
        /// object stores; an empty VARIANT arrives as null.
        /// </summary>
        [DispId(0x60030033)] [return: MarshalAs(UnmanagedType.Struct)]
        object deleteRiga([In, Out] ref int riga);
        [DispId(0x60030034)]
        void impostaCentriProduzione([In, Out, MarshalAs(UnmanagedType.Interface)] ref VBA.Collection CollezioneCDP);
        /// <summary>
        /// The production-centre collection goes in as an interface pointer. The turn value is an
        /// enum passed by ref, and the result is returned as the risultatoStampaComanda enum.
        /// </summary>
        [DispId(0x60030035)]
        risultatoStampaComanda stampa([In, Out, MarshalAs(UnmanagedType.Interface)] ref centriProduzione collCentriProd, [In, Out] ref bool ordinaComanda, [In, Out] ref Utilities2bit.kTipoTurno turnoDaStampare);
        [DispId(0x60030036)]
        risultatoStampaComanda StampaCompleta([In, Out, MarshalAs(UnmanagedType.Interface)] ref centriProduzione collCentriProd, [In, Out] ref bool ordinaComanda, [In, Out] ref Utilities2bit.kTipoTurno turnoDaStampare);
        [DispId(0x60030037)]
        risultatoStampaComanda Ristampa([In, Out, MarshalAs(UnmanagedType.Interface)] ref centriProduzione collCentriProd, [In, Out] ref bool ordinaComanda);
        /// <summary>
        /// descrizione and idRigaCreata have no DefaultParameterValue, so an omitted argument
        /// reaches COM as the type's default, while importo and aIva default to 0.0.
        /// </summary>
        [DispId(0x60030039)]
        int creaMenuFisso([In, Out] ref int idUtente, [In, Out] ref int idTipoMenuFisso, [In, Out] ref double qta, [Optional, In, Out, MarshalAs(UnmanagedType.BStr)] ref string descrizione, [Optional, In, Out, DefaultParameterValue((double) 0.0)] ref double importo, [Optional, In, Out, DefaultParameterValue((double) 0.0)] ref double aIva, [Optional, In, Out] ref int idRigaCreata);
        [DispId(0x6003003A)]
        void addToMenuFisso([In, Out] ref int idRiga);
        [DispId(0x6003003B)]
        void deleteMenuFisso([In, Out] ref int idRiga);
        [DispId(0x68030016)] [return: MarshalAs(UnmanagedType.BStr)]
        string get_oraConsegnaAsporto();
        [DispId(0x68030016)]
        void set_oraConsegnaAsporto([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68030015)] [return: MarshalAs(UnmanagedType.BStr)]
        string get_noteAsporto();
        [DispId(0x68030015)]
        void set_noteAsporto([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x6003003C)]
        void trasferisciATavolo([In, Out, MarshalAs(UnmanagedType.Interface)] ref Tavolo Tavolo, [Optional, In, Out, DefaultParameterValue(-1)] ref int idConto);
        [DispId(0x6003003F)]
        void updateClienteAsporto([In, Out] ref int idClienteToUpdate);
        /// <summary>
        /// vettoreIndiciRigheComposizione is a System.Array, marshalled as a SAFEARRAY.
        /// idRigaMasterRet is in/out, so the caller must supply a variable to receive any id
        /// written back.
        /// </summary>
        [DispId(0x60030040)]
        void creaComposizione([In, Out] ref rigaComanda_tipoComposizione tipo, [In, Out] ref Array vettoreIndiciRigheComposizione, [In, Out] ref int turnoComposta, [In, Out] ref int idUtenteCreazione, [In, Out] ref bool rigaStampabile, [In, Out] ref int idRigaMasterRet, [In, Out] ref short nrFamiglia, [In, Out] ref int idMenuDelGiorno);
        [DispId(0x60030041)]
        void salvaInformazioniConsegna_dopoCreazioneConto([In, Out, MarshalAs(UnmanagedType.Interface)] ref Conto m_conto);
        [DispId(0x60030042)]
        int numeroPietanze();
        [DispId(0x60030043)]
        int numeroPietanzeAsporto();
        /// <summary>
        /// Besides its int return, each of the five double arguments is in/out; pass variables and
        /// read them after the call to get whatever values the COM object writes.
        /// </summary>
        [DispId(0x60030044)]
        int numeroPietanzeAsportoPerFormato([In, Out] ref double normale, [In, Out] ref double formato1, [In, Out] ref double formato2, [In, Out] ref double formato3, [In, Out] ref double formato4);
        [DispId(0x60030045)]
        double numeroCoperti();
        /// <summary>
        /// The three message methods all return VARIANTs and take the target production centres as
        /// a VBA Collection interface; the two variants with a custom header add a header string
        /// and a separator flag.
        /// </summary>
        [DispId(0x60030046)] [return: MarshalAs(UnmanagedType.Struct)]
        object inviaMessaggio_CDPComanda([In, Out, MarshalAs(UnmanagedType.BStr)] ref string messaggio, [In, Out, MarshalAs(UnmanagedType.Interface)] ref VBA.Collection collCdp);
        [DispId(0x60030047)] [return: MarshalAs(UnmanagedType.Struct)]
        object inviaMessaggio_CDPComanda_IntestazionePersonalizzata([In, Out, MarshalAs(UnmanagedType.BStr)] ref string intestazione, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string messaggio, [In, Out, MarshalAs(UnmanagedType.Interface)] ref VBA.Collection collCdp, [In, Out] ref bool stampaLineeSeparatrici);
        [DispId(0x60030048)] [return: MarshalAs(UnmanagedType.Struct)]
        object inviaMessaggio_CDPComanda_IntestazionePersonalizzataNoTaglioCarta([In, Out, MarshalAs(UnmanagedType.BStr)] ref string intestazione, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string messaggio, [In, Out, MarshalAs(UnmanagedType.Interface)] ref VBA.Collection collCdp, [In, Out] ref bool stampaLineeSeparatrici);
        [DispId(0x6003004A)]
        void compatta([In, Out] ref bool mantieniOrdinamentoRighe);
        [DispId(0x6003004C)]
        void managerEventiStampa_Comanda_ErroreStampante([In, Out] ref PrinterDriverV10.ErroreStampante codiceErrore);
        /// <summary>
        /// Despite the get_ prefix, this accessor takes an argument and has no matching setter
        /// here, so it acts as a read-only indexed property keyed by the dish id.
        /// </summary>
        [DispId(0x68030005)]
        short get_QtaPietanzeInseriteNonStampate([In, Out] ref int idPietanza);
        [DispId(0x6003004F)]
        void AggiornaSpeseConsegnaDomicilio();
        [DispId(0x60030050)]
        void AggiornaSpeseServizio();
        [DispId(0x60030055)]
        bool TestEliminaSpeseConsegnaDomicilio();
        [DispId(0x60030056)]
        bool TestEliminaServizio();
        [DispId(0x60030058)]
        bool TestEsistenzaSpesaConsegnaDomicilio([In, Out] ref int idUtente, [In, Out] ref short idListino, [In, Out] ref int turno);
        [DispId(0x60030059)]
        bool TestEsistenzaServizio([In, Out] ref int idUtente, [In, Out] ref short idListino, [In, Out] ref int turno);
        [DispId(0x6003005A)]
        int getnumeroComandaById([In, Out] ref int locIdComanda);
        /// <summary>
        /// The COM DATE result is converted by the marshaller into a DateTime.
        /// </summary>
        [DispId(0x6003005B)]
        DateTime getOraProduzione();
        [DispId(0x6003005C)]
        bool GetApplicaServizio();
        [DispId(0x6003005D)]
        void setApplicaServizio([In, Out] ref bool isApplica, [In, Out] ref int idUtente, [In, Out] ref int turnoAttivo);
        [DispId(0x6003005E)]
        bool CreaContiSeparatiByFamiglia();
        /// <summary>
        /// Returns a VBA Collection interface pointer; its items are VARIANTs, so callers must cast
        /// each element themselves.
        /// </summary>
        [DispId(0x6003005F)] [return: MarshalAs(UnmanagedType.Interface)]
        VBA.Collection getListOfTallonToPrint();
        [DispId(0x60030060)]
        double getQtaTotalePietanzeBy([In, Out] ref short idFamiglia);
        [DispId(0x60030061)]
        bool EsisteCopertoFor([In, Out] ref short idFamiglia);
        [DispId(0x60030062)]
        void CheckEsistenzaNumeroComanda();
        [DispId(0x60030065)]
        bool CambiaTipoComandaInAsporto([In, Out] ref OptionManager.tipoConsegnaAsporto tipoConsegna);
        /// <summary>
        /// idTavolo and idSala default to -1 when omitted, while the two enum arguments are
        /// required.
        /// </summary>
        [DispId(0x60030066)]
        bool CambioVeloceTipoComandaIn([In, Out] ref tipoComanda typComanda, [In, Out] ref OptionManager.tipoConsegnaAsporto tipoConsegna, [Optional, In, Out, DefaultParameterValue(-1)] ref int idTavolo, [Optional, In, Out, DefaultParameterValue(-1)] ref int idSala);
        [DispId(0x60030067)]
        bool UpdateOraOrdinazioneIfNeeded();
        [DispId(0x60030069)]
        bool EliminaComposizioneMenu([In, Out] ref int chiaveComposizione);
        [DispId(0x6003006A)]
        bool RimuoviChiaveComposizioneMenu([In, Out] ref int chiaveComposizione);
        /// <summary>
        /// retMessaggio is an in/out BSTR, so a message may be written back into the caller's
        /// string alongside the bool result.
        /// </summary>
        [DispId(0x6003006B)]
        bool TestaSeOkPerStampaSuCDP([In, Out, MarshalAs(UnmanagedType.BStr)] ref string retMessaggio);
        [DispId(0x6003006C)]
        bool TestaUltimaRigaInseritaSeOkPerStampaSuCDP([In, Out, MarshalAs(UnmanagedType.BStr)] ref string retMessaggio);
        /// <summary>
        /// Returns nothing directly; both outcomes come back through the two in/out bool arguments,
        /// so callers need variables rather than literals.
        /// </summary>
        [DispId(0x6003006E)]
        void CheckForPromo_Forced([In, Out] ref bool retIsDone, [In, Out] ref bool retIsRowsModified);
        /// <summary>
        /// bool parameters and results in this interface marshal as VARIANT_BOOL, the default for
        /// COM method signatures.
        /// </summary>
        [DispId(0x60030082)]
        bool CheckImportiComanda([In, Out] ref bool isAttivoModuloDiscoteche);
    }
}
