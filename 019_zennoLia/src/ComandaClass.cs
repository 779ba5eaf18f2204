/*
 * Declares a managed proxy for a COM object identified by a fixed class GUID. The class is marked
 * ComImport and creatable, so constructing it with new asks COM to create the underlying object.
 * Every property and method is an extern InternalCall stub that the runtime forwards to that
 * object, with no managed body or managed state. Each member carries a DispId for late-bound
 * IDispatch callers, and ComSourceInterfaces links the class to an event interface so managed
 * handlers can receive events from the COM side. Every method parameter is ref with In and Out, so
 * the COM side can write values back into the caller's variables.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ComSourceInterfaces("zennoLia.__Comanda\0\0"), Guid("07C829BE-A0B8-4B72-9F46-CEC55A96EF8A"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
    public partial class ComandaClass : _Comanda, Comanda, __Comanda_Event
    {
        /// <summary>
        /// The DispId on each member is the number IDispatch callers use to find it, so these
        /// values must match the COM object's own numbering; a mismatch sends late-bound calls to
        /// the wrong member or to none.
        /// </summary>
        [DispId(0x68040021)]
        public virtual extern LinguaListino LinguaComanda { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(0x6804001f)]
        public virtual extern OptionManager.tipoConsegnaAsporto tipoConsegna_ComandaAsporto { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(0x6804001e)]
        public virtual extern int id { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(0x6804001d)]
        public virtual extern int numeroComanda { [MethodImpl(MethodImplOptions.InternalCall)] set; [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x6804001c)]
        public virtual extern int idTesseraFidelity { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(0x6804001b)]
        public virtual extern int idAcconto { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030023)]
        public virtual extern void eliminaComanda();
        /// <summary>
        /// idTavolo is passed by reference, so the COM side may also change the caller's variable,
        /// while the int result comes back separately as the return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030024)]
        public virtual extern int getComandaTavolo([In, Out] ref int idTavolo);
        /// <summary>
        /// Even an interface argument such as Listino goes by reference, so the COM side may
        /// replace the object that the caller's variable refers to.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030025)]
        public virtual extern void SetListino([MarshalAs(UnmanagedType.Interface), In, Out] ref ListinoPietanze Listino);
        /// <summary>
        /// Omitting the trailing optional arguments is the same as passing
        /// ordinamentoComanda_Crescente, false and lingua_Default. With C# COM interop, an omitted
        /// or by-value argument goes through a temporary, so anything the COM side writes back to
        /// it is lost.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030026)]
        public virtual extern void loadExFromBackup([In, Out] ref int id, [In, Out] ref bool aggiornaStato, [Optional, DefaultParameterValue(ordinamentoComanda.ordinamentoComanda_Crescente), In, Out] ref ordinamentoComanda tipoOrdinamentoComanda, [Optional, DefaultParameterValue(false), In, Out] ref bool applicaCriteriOrdinamento, [Optional, DefaultParameterValue(LinguaListino.lingua_Default), In, Out] ref LinguaListino LinguaComanda);
        /// <summary>
        /// Same defaults as loadExFromBackup, with idConto inserted after id; both are int, so
        /// swapped positional arguments still compile.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030027)]
        public virtual extern void loadExFromBackupAndConto([In, Out] ref int id, [In, Out] ref int idConto, [In, Out] ref bool aggiornaStato, [Optional, DefaultParameterValue(ordinamentoComanda.ordinamentoComanda_Crescente), In, Out] ref ordinamentoComanda tipoOrdinamentoComanda, [Optional, DefaultParameterValue(false), In, Out] ref bool applicaCriteriOrdinamento, [Optional, DefaultParameterValue(LinguaListino.lingua_Default), In, Out] ref LinguaListino LinguaComanda);
        /// <summary>
        /// Has exactly the parameter list and defaults of loadExFromBackup, so a call site can
        /// switch between the two by name alone.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030028)]
        public virtual extern void loadEx([In, Out] ref int id, [In, Out] ref bool aggiornaStato, [Optional, DefaultParameterValue(ordinamentoComanda.ordinamentoComanda_Crescente), In, Out] ref ordinamentoComanda tipoOrdinamentoComanda, [Optional, DefaultParameterValue(false), In, Out] ref bool applicaCriteriOrdinamento, [Optional, DefaultParameterValue(LinguaListino.lingua_Default), In, Out] ref LinguaListino LinguaComanda);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003002a)]
        public virtual extern void riabilitaRiga([In, Out] ref int idRiga);
        /// <summary>
        /// idTavolo comes before idSala; both are int, so swapped arguments compile without
        /// warning.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003002b)]
        public virtual extern void creaNuovaComanda([In, Out] ref int idTavolo, [In, Out] ref int idSala);
        /// <summary>
        /// The ByIdSala variant below takes these same three arguments plus locIdSala, so the two
        /// differ only in that extra int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003002c)]
        public virtual extern void creaNuovaComandaAsporto([In, Out] ref int idCliente, [MarshalAs(UnmanagedType.BStr), In, Out] ref string oraConsegnaAsporto, [In, Out] ref OptionManager.tipoConsegnaAsporto tipoConsegnaAsporto);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003002d)]
        public virtual extern void creaNuovaComandaAsportoByIdSala([In, Out] ref int idCliente, [MarshalAs(UnmanagedType.BStr), In, Out] ref string oraConsegnaAsporto, [In, Out] ref OptionManager.tipoConsegnaAsporto tipoConsegnaAsporto, [In, Out] ref int locIdSala);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003002e)]
        public virtual extern void creaNuovaComandaVeloce();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003002f)]
        public virtual extern void creaNuovaComandaVeloceCameriere([In, Out] ref int idUtente);
        /// <summary>
        /// Takes the same optional tail as addRiga, preceded by idChiaveCompositore and
        /// isCompositore_RigaPadre. The returned RigaComanda is marshaled as a COM interface, so
        /// the caller receives a runtime-callable wrapper around the COM object, not a copy.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030030)]
        public virtual extern RigaComanda addRigaConChiaveCompositore([In, Out] ref int idUtente, [In, Out] ref int idChiaveCompositore, [In, Out] ref bool isCompositore_RigaPadre, [Optional, DefaultParameterValue(1.0), In, Out] ref double qtaToAdd, [MarshalAs(UnmanagedType.Interface), Optional, In, Out] ref Pietanza pietanzaToAdd, [Optional, DefaultParameterValue((short) -1), In, Out] ref short idListino, [Optional, DefaultParameterValue(true), In, Out] ref bool CompattaComandaCorrente, [Optional, DefaultParameterValue(-1), In, Out] ref int turno, [Optional, DefaultParameterValue(true), In, Out] ref bool rigaStampabile, [Optional, DefaultParameterValue(true), In, Out] ref bool refreshRiga, [Optional, DefaultParameterValue(false), In, Out] ref bool serverBusyError, [Optional, DefaultParameterValue((short) 1), In, Out] ref short famiglia, [Optional, DefaultParameterValue(-1), In, Out] ref int idMenuDelGiorno, [Optional, DefaultParameterValue(-1), In, Out] ref int idFidelityCard);
        /// <summary>
        /// Calling with only idUtente fills in qtaToAdd 1.0, idListino -1, CompattaComandaCorrente
        /// true, turno -1, rigaStampabile true, refreshRiga true, serverBusyError false, famiglia
        /// 1, idMenuDelGiorno -1 and idFidelityCard -1. To read whatever the COM side writes back
        /// into serverBusyError, a caller must pass its own variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030031)]
        public virtual extern RigaComanda addRiga([In, Out] ref int idUtente, [Optional, DefaultParameterValue(1.0), In, Out] ref double qtaToAdd, [MarshalAs(UnmanagedType.Interface), Optional, In, Out] ref Pietanza pietanzaToAdd, [Optional, DefaultParameterValue((short) -1), In, Out] ref short idListino, [Optional, DefaultParameterValue(true), In, Out] ref bool CompattaComandaCorrente, [Optional, DefaultParameterValue(-1), In, Out] ref int turno, [Optional, DefaultParameterValue(true), In, Out] ref bool rigaStampabile, [Optional, DefaultParameterValue(true), In, Out] ref bool refreshRiga, [Optional, DefaultParameterValue(false), In, Out] ref bool serverBusyError, [Optional, DefaultParameterValue((short) 1), In, Out] ref short famiglia, [Optional, DefaultParameterValue(-1), In, Out] ref int idMenuDelGiorno, [Optional, DefaultParameterValue(-1), In, Out] ref int idFidelityCard);
        /// <summary>
        /// The result is marshaled as a VARIANT and arrives as object, so its runtime type is
        /// whatever the COM side stores there; an empty VARIANT arrives as null, so check before
        /// casting.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030033)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object deleteRiga([In, Out] ref int riga);
        /// <summary>
        /// VBA Collection items are typed only as object on the managed side, so nothing checks
        /// their element type at compile time.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030034)]
        public virtual extern void impostaCentriProduzione([MarshalAs(UnmanagedType.Interface), In, Out] ref VBA.Collection CollezioneCDP);
        /// <summary>
        /// stampa and StampaCompleta share the same three arguments and result type, while Ristampa
        /// below has no turnoDaStampare argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030035)]
        public virtual extern risultatoStampaComanda stampa([MarshalAs(UnmanagedType.Interface), In, Out] ref centriProduzione collCentriProd, [In, Out] ref bool ordinaComanda, [In, Out] ref Utilities2bit.kTipoTurno turnoDaStampare);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030036)]
        public virtual extern risultatoStampaComanda StampaCompleta([MarshalAs(UnmanagedType.Interface), In, Out] ref centriProduzione collCentriProd, [In, Out] ref bool ordinaComanda, [In, Out] ref Utilities2bit.kTipoTurno turnoDaStampare);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030037)]
        public virtual extern risultatoStampaComanda Ristampa([MarshalAs(UnmanagedType.Interface), In, Out] ref centriProduzione collCentriProd, [In, Out] ref bool ordinaComanda);
        /// <summary>
        /// descrizione and idRigaCreata are optional with no listed default, while importo and aIva
        /// default to 0. To see a value the COM side writes into idRigaCreata, the caller must pass
        /// a variable rather than omit it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030039)]
        public virtual extern int creaMenuFisso([In, Out] ref int idUtente, [In, Out] ref int idTipoMenuFisso, [In, Out] ref double qta, [MarshalAs(UnmanagedType.BStr), Optional, In, Out] ref string descrizione, [Optional, DefaultParameterValue((double) 0), In, Out] ref double importo, [Optional, DefaultParameterValue((double) 0), In, Out] ref double aIva, [Optional, In, Out] ref int idRigaCreata);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003003a)]
        public virtual extern void addToMenuFisso([In, Out] ref int idRiga);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003003b)]
        public virtual extern void deleteMenuFisso([In, Out] ref int idRiga);
        /// <summary>
        /// Both string properties cross as BSTRs, so each get builds a new managed string from the
        /// COM side's value.
        /// </summary>
        [DispId(0x68040016)]
        public virtual extern string oraConsegnaAsporto { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x68040015)]
        public virtual extern string noteAsporto { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// idConto defaults to -1 when omitted, and Tavolo goes by reference as an interface, just
        /// like Listino in SetListino.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003003c)]
        public virtual extern void trasferisciATavolo([MarshalAs(UnmanagedType.Interface), In, Out] ref Tavolo Tavolo, [Optional, DefaultParameterValue(-1), In, Out] ref int idConto);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003003f)]
        public virtual extern void updateClienteAsporto([In, Out] ref int idClienteToUpdate);
        /// <summary>
        /// None of the eight arguments is optional, so every call must supply all of them,
        /// including the System.Array of indices and idRigaMasterRet.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030040)]
        public virtual extern void creaComposizione([In, Out] ref rigaComanda_tipoComposizione tipo, [In, Out] ref Array vettoreIndiciRigheComposizione, [In, Out] ref int turnoComposta, [In, Out] ref int idUtenteCreazione, [In, Out] ref bool rigaStampabile, [In, Out] ref int idRigaMasterRet, [In, Out] ref short nrFamiglia, [In, Out] ref int idMenuDelGiorno);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030041)]
        public virtual extern void salvaInformazioniConsegna_dopoCreazioneConto([MarshalAs(UnmanagedType.Interface), In, Out] ref Conto m_conto);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030042)]
        public virtual extern int numeroPietanze();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030043)]
        public virtual extern int numeroPietanzeAsporto();
        /// <summary>
        /// The int comes back as the return value, while the five double counts are In/Out
        /// arguments. A caller needs five variables to read what the COM side leaves in them, and
        /// their starting values are sent across too.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030044)]
        public virtual extern int numeroPietanzeAsportoPerFormato([In, Out] ref double normale, [In, Out] ref double formato1, [In, Out] ref double formato2, [In, Out] ref double formato3, [In, Out] ref double formato4);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030045)]
        public virtual extern double numeroCoperti();
        /// <summary>
        /// The three inviaMessaggio methods each return a VARIANT as object. The two with a custom
        /// heading add intestazione before messaggio and stampaLineeSeparatrici after collCdp, and
        /// they share one argument list.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030046)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object inviaMessaggio_CDPComanda([MarshalAs(UnmanagedType.BStr), In, Out] ref string messaggio, [MarshalAs(UnmanagedType.Interface), In, Out] ref VBA.Collection collCdp);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030047)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object inviaMessaggio_CDPComanda_IntestazionePersonalizzata([MarshalAs(UnmanagedType.BStr), In, Out] ref string intestazione, [MarshalAs(UnmanagedType.BStr), In, Out] ref string messaggio, [MarshalAs(UnmanagedType.Interface), In, Out] ref VBA.Collection collCdp, [In, Out] ref bool stampaLineeSeparatrici);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030048)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object inviaMessaggio_CDPComanda_IntestazionePersonalizzataNoTaglioCarta([MarshalAs(UnmanagedType.BStr), In, Out] ref string intestazione, [MarshalAs(UnmanagedType.BStr), In, Out] ref string messaggio, [MarshalAs(UnmanagedType.Interface), In, Out] ref VBA.Collection collCdp, [In, Out] ref bool stampaLineeSeparatrici);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003004a)]
        public virtual extern void compatta([In, Out] ref bool mantieniOrdinamentoRighe);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003004c)]
        public virtual extern void managerEventiStampa_Comanda_ErroreStampante([In, Out] ref PrinterDriverV10.ErroreStampante codiceErrore);
        /// <summary>
        /// Declared as a method taking idPietanza rather than as a property, and its short result
        /// caps the count at 32767.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68040005)]
        public virtual extern short get_QtaPietanzeInseriteNonStampate([In, Out] ref int idPietanza);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003004f)]
        public virtual extern void AggiornaSpeseConsegnaDomicilio();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030050)]
        public virtual extern void AggiornaSpeseServizio();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030055)]
        public virtual extern bool TestEliminaSpeseConsegnaDomicilio();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030056)]
        public virtual extern bool TestEliminaServizio();
        /// <summary>
        /// This method and TestEsistenzaServizio take the same idUtente, idListino and turno
        /// arguments, with idListino as a short, as in addRiga.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030058)]
        public virtual extern bool TestEsistenzaSpesaConsegnaDomicilio([In, Out] ref int idUtente, [In, Out] ref short idListino, [In, Out] ref int turno);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030059)]
        public virtual extern bool TestEsistenzaServizio([In, Out] ref int idUtente, [In, Out] ref short idListino, [In, Out] ref int turno);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003005a)]
        public virtual extern int getnumeroComandaById([In, Out] ref int locIdComanda);
        /// <summary>
        /// A COM DATE crosses as a DateTime with DateTimeKind Unspecified, since it carries no
        /// time-zone information.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003005b)]
        public virtual extern DateTime getOraProduzione();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003005c)]
        public virtual extern bool GetApplicaServizio();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003005d)]
        public virtual extern void setApplicaServizio([In, Out] ref bool isApplica, [In, Out] ref int idUtente, [In, Out] ref int turnoAttivo);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003005e)]
        public virtual extern bool CreaContiSeparatiByFamiglia();
        /// <summary>
        /// The returned Collection is a COM object held through a wrapper, and enumerating it
        /// yields items typed only as object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003005f)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern VBA.Collection getListOfTallonToPrint();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030060)]
        public virtual extern double getQtaTotalePietanzeBy([In, Out] ref short idFamiglia);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030061)]
        public virtual extern bool EsisteCopertoFor([In, Out] ref short idFamiglia);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030062)]
        public virtual extern void CheckEsistenzaNumeroComanda();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030065)]
        public virtual extern bool CambiaTipoComandaInAsporto([In, Out] ref OptionManager.tipoConsegnaAsporto tipoConsegna);
        /// <summary>
        /// idTavolo and idSala default to -1 when omitted, matching the -1 defaults used elsewhere
        /// in this class.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030066)]
        public virtual extern bool CambioVeloceTipoComandaIn([In, Out] ref tipoComanda typComanda, [In, Out] ref OptionManager.tipoConsegnaAsporto tipoConsegna, [Optional, DefaultParameterValue(-1), In, Out] ref int idTavolo, [Optional, DefaultParameterValue(-1), In, Out] ref int idSala);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030067)]
        public virtual extern bool UpdateOraOrdinazioneIfNeeded();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030069)]
        public virtual extern bool EliminaComposizioneMenu([In, Out] ref int chiaveComposizione);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003006a)]
        public virtual extern bool RimuoviChiaveComposizioneMenu([In, Out] ref int chiaveComposizione);
        /// <summary>
        /// retMessaggio is a BSTR In/Out argument, so the COM side can return a string alongside
        /// the bool. Here and in the next method, the caller must pass a string variable to read
        /// it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003006b)]
        public virtual extern bool TestaSeOkPerStampaSuCDP([MarshalAs(UnmanagedType.BStr), In, Out] ref string retMessaggio);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003006c)]
        public virtual extern bool TestaUltimaRigaInseritaSeOkPerStampaSuCDP([MarshalAs(UnmanagedType.BStr), In, Out] ref string retMessaggio);
        /// <summary>
        /// With a void result, the only values the COM side can hand back are through the two bool
        /// In/Out arguments, so pass variables for both.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003006e)]
        public virtual extern void CheckForPromo_Forced([In, Out] ref bool retIsDone, [In, Out] ref bool retIsRowsModified);
        /// <summary>
        /// isAttivoModuloDiscoteche is In/Out like every argument here, so the caller's variable
        /// may hold a different value after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030082)]
        public virtual extern bool CheckImportiComanda([In, Out] ref bool isAttivoModuloDiscoteche);
    }
}
