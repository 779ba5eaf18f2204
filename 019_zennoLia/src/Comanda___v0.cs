/*
 * Gives .NET code typed access to a COM object through one imported interface. Through it, callers
 * can read and replace the object's linked rows, collections, Tavolo, Sala and customer. They can
 * also create, load and delete a Comanda, add or remove rows and print to production centres.
 * Other members query quantities, totals and delivery data. None of the members has a managed
 * body: each is an InternalCall stub that the runtime's COM interop forwards to the underlying
 * object. Nearly every argument is passed [In, Out] by ref, so whatever the COM side writes back
 * lands in the caller's variable, and results often come back through parameters as well as return
 * values.
 */
namespace zennoLia {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport plus Guid means that casting a COM object to this type performs a QueryInterface
    /// for this IID. No InterfaceType is given, so the runtime treats the interface as dual. The
    /// declaration order of members must therefore match the COM vtable slot by slot: reordering,
    /// inserting or removing a member shifts every later slot and sends calls to the wrong method.
    /// FHidden only hides the type from type-library browsers.
    /// </summary>
    [ComImport, Guid("D1216F1F-D497-4F6F-8EC0-1C2E960D00C8"), TypeLibType(TypeLibTypeFlags.FHidden), ComConversionLoss]
    public interface Comanda___v0 {
        /// <summary>
        /// The getter and setter share one DispId, as COM property accessors do. The setter hands
        /// over an interface pointer, so after assignment the COM object holds its own reference to
        /// the RigaComanda you passed.
        /// </summary>
        [DispId(0x40030007)]
        RigaComanda m_RigaTrasporto { [DispId(0x40030007)] [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x40030007)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x4003000F)]
        easyPOSCliente clienteAsporto { [DispId(0x4003000F)] [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x4003000F)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x40030012)]
        Tavolo tavolo_comanda { [DispId(0x40030012)] [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x40030012)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x40030013)]
        Sala sala_comanda { [DispId(0x40030013)] [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x40030013)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// The returned VBA.Collection is a live COM object, not a managed copy. Its items come
        /// back as object and need casting, and its indices start at 1, not 0.
        /// </summary>
        [DispId(0x40030014)]
        VBA.Collection contiComanda { [DispId(0x40030014)] [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x40030014)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x40030019)]
        ListinoPietanze LocListino { [DispId(0x40030019)] [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x40030019)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x4003001F)]
        VBA.Collection RigheEliminate { [DispId(0x4003001F)] [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x4003001F)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// Righe has a setter, so assigning replaces the whole collection reference rather than
        /// editing its items.
        /// </summary>
        [DispId(0x40030020)]
        VBA.Collection Righe { [DispId(0x40030020)] [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x40030020)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x40030021)]
        VBA.Collection righeSconto { [DispId(0x40030021)] [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x40030021)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// This is read-only: the interface declares only a getter and no set_ method with this
        /// DispId.
        /// </summary>
        [DispId(0x68030022)]
        bool HasSoloRigheNonFiscali { [DispId(0x68030022)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// LinguaComanda appears as SpecialName get_/set_ methods instead of a C# property because
        /// its setter takes the value by ref, which a C# property setter cannot express. Callers
        /// must invoke get_LinguaComanda and set_LinguaComanda directly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030021)]
        LinguaListino get_LinguaComanda();
        [DispId(0x68030021), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_LinguaComanda([In, Out] ref LinguaListino p0);
        /// <summary>
        /// This is write-only: no getter with DispId 0x68030020 is declared, so the value cannot be
        /// read back through this interface.
        /// </summary>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030020)]
        void set_LoadClienteFromComanda([In, Out] ref bool p0);
        [DispId(0x6803001F), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        OptionManager.tipoConsegnaAsporto get_tipoConsegna_ComandaAsporto();
        [SpecialName, DispId(0x6803001F), MethodImpl(MethodImplOptions.InternalCall)]
        void set_tipoConsegna_ComandaAsporto([In, Out] ref OptionManager.tipoConsegnaAsporto p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803001E)]
        int get_id();
        [SpecialName, DispId(0x6803001E), MethodImpl(MethodImplOptions.InternalCall)]
        void set_id([In, Out] ref int p0);
        /// <summary>
        /// The setter for numeroComanda sits here while its getter comes later under the same
        /// DispId. The positions follow the vtable, so do not move them next to each other.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001D), SpecialName]
        void set_numeroComanda([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001C), SpecialName]
        int get_idTesseraFidelity();
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001C)]
        void set_idTesseraFidelity([In, Out] ref int p0);
        [DispId(0x6803001B), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        int get_idAcconto();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803001B), SpecialName]
        void set_idAcconto([In, Out] ref int p0);
        [DispId(0x6803001D), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        int get_numeroComanda();
        /// <summary>
        /// The property shares its name with its type, which C# allows. It is read-only here, since
        /// no setter carries this DispId.
        /// </summary>
        [DispId(0x6803001A)]
        tipoComanda tipoComanda { [DispId(0x6803001A)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60030023), MethodImpl(MethodImplOptions.InternalCall)]
        void eliminaComanda();
        /// <summary>
        /// The int result and the by-ref idTavolo are separate channels, so re-read idTavolo after
        /// the call if the COM side may change it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030024)]
        int getComandaTavolo([In, Out] ref int idTavolo);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030025)]
        void SetListino([In, Out, MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze Listino);
        /// <summary>
        /// For COM interfaces, C# lets callers drop the trailing optional arguments and the ref
        /// keyword, and the compiler supplies temporaries holding the listed defaults. For example,
        /// loadExFromBackup(ref id, ref aggiorna) runs with ordinamentoComanda_Crescente, false and
        /// lingua_Default.
        /// </summary>
        [DispId(0x60030026), MethodImpl(MethodImplOptions.InternalCall)]
        void loadExFromBackup([In, Out] ref int id, [In, Out] ref bool aggiornaStato, [In, Out, Optional, DefaultParameterValue(ordinamentoComanda.ordinamentoComanda_Crescente)] ref ordinamentoComanda tipoOrdinamentoComanda, [In, Out, Optional, DefaultParameterValue(false)] ref bool applicaCriteriOrdinamento, [In, Out, Optional, DefaultParameterValue(LinguaListino.lingua_Default)] ref LinguaListino LinguaComanda);
        /// <summary>
        /// This has the same shape as loadExFromBackup, with a required by-ref idConto inserted
        /// after id, and the same three optional defaults.
        /// </summary>
        [DispId(0x60030027), MethodImpl(MethodImplOptions.InternalCall)]
        void loadExFromBackupAndConto([In, Out] ref int id, [In, Out] ref int idConto, [In, Out] ref bool aggiornaStato, [In, Out, Optional, DefaultParameterValue(ordinamentoComanda.ordinamentoComanda_Crescente)] ref ordinamentoComanda tipoOrdinamentoComanda, [Optional, DefaultParameterValue(false), In, Out] ref bool applicaCriteriOrdinamento, [Optional, DefaultParameterValue(LinguaListino.lingua_Default), In, Out] ref LinguaListino LinguaComanda);
        [DispId(0x60030028), MethodImpl(MethodImplOptions.InternalCall)]
        void loadEx([In, Out] ref int id, [In, Out] ref bool aggiornaStato, [Optional, In, Out, DefaultParameterValue(ordinamentoComanda.ordinamentoComanda_Crescente)] ref ordinamentoComanda tipoOrdinamentoComanda, [In, Out, Optional, DefaultParameterValue(false)] ref bool applicaCriteriOrdinamento, [In, Out, Optional, DefaultParameterValue(LinguaListino.lingua_Default)] ref LinguaListino LinguaComanda);
        [DispId(0x6003002A), MethodImpl(MethodImplOptions.InternalCall)]
        void riabilitaRiga([In, Out] ref int idRiga);
        [DispId(0x6003002B), MethodImpl(MethodImplOptions.InternalCall)]
        void creaNuovaComanda([In, Out] ref int idTavolo, [In, Out] ref int idSala);
        [DispId(0x6003002C), MethodImpl(MethodImplOptions.InternalCall)]
        void creaNuovaComandaAsporto([In, Out] ref int idCliente, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string oraConsegnaAsporto, [In, Out] ref OptionManager.tipoConsegnaAsporto tipoConsegnaAsporto);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002D)]
        void creaNuovaComandaAsportoByIdSala([In, Out] ref int idCliente, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string oraConsegnaAsporto, [In, Out] ref OptionManager.tipoConsegnaAsporto tipoConsegnaAsporto, [In, Out] ref int locIdSala);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002E)]
        void creaNuovaComandaVeloce();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003002F)]
        void creaNuovaComandaVeloceCameriere([In, Out] ref int idUtente);
        /// <summary>
        /// The result is a RigaComanda interface pointer. The defaults are qtaToAdd 1.0, idListino
        /// and turno -1, CompattaComandaCorrente, rigaStampabile and refreshRiga true,
        /// serverBusyError false, famiglia 1, and idMenuDelGiorno and idFidelityCard -1. idListino
        /// and famiglia are short, so explicit arguments must be short variables. An omitted
        /// argument goes into a compiler temporary, so pass a variable for serverBusyError if you
        /// want to see what comes back in it.
        /// </summary>
        [DispId(0x60030030), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        RigaComanda addRigaConChiaveCompositore([In, Out] ref int idUtente, [In, Out] ref int idChiaveCompositore, [In, Out] ref bool isCompositore_RigaPadre, [Optional, DefaultParameterValue(1d), In, Out] ref double qtaToAdd, [In, Out, Optional, MarshalAs(UnmanagedType.Interface)] ref Pietanza pietanzaToAdd, [Optional, DefaultParameterValue((short)(-1)), In, Out] ref short idListino, [In, Out, Optional, DefaultParameterValue(true)] ref bool CompattaComandaCorrente, [In, Out, Optional, DefaultParameterValue(-1)] ref int turno, [Optional, In, Out, DefaultParameterValue(true)] ref bool rigaStampabile, [Optional, In, Out, DefaultParameterValue(true)] ref bool refreshRiga, [Optional, In, Out, DefaultParameterValue(false)] ref bool serverBusyError, [Optional, In, Out, DefaultParameterValue((short)1)] ref short famiglia, [Optional, In, Out, DefaultParameterValue(-1)] ref int idMenuDelGiorno, [Optional, In, Out, DefaultParameterValue(-1)] ref int idFidelityCard);
        /// <summary>
        /// This takes the same argument list and defaults as addRigaConChiaveCompositore, minus its
        /// three leading compositore parameters. The same rule about supplying variables to read
        /// back by-ref values applies.
        /// </summary>
        [DispId(0x60030031), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        RigaComanda addRiga([In, Out] ref int idUtente, [Optional, In, Out, DefaultParameterValue(1d)] ref double qtaToAdd, [In, Out, Optional, MarshalAs(UnmanagedType.Interface)] ref Pietanza pietanzaToAdd, [Optional, In, Out, DefaultParameterValue((short)(-1))] ref short idListino, [Optional, DefaultParameterValue(true), In, Out] ref bool CompattaComandaCorrente, [In, Out, Optional, DefaultParameterValue(-1)] ref int turno, [DefaultParameterValue(true), In, Out, Optional] ref bool rigaStampabile, [In, Out, Optional, DefaultParameterValue(true)] ref bool refreshRiga, [In, Out, Optional, DefaultParameterValue(false)] ref bool serverBusyError, [DefaultParameterValue((short)1), In, Out, Optional] ref short famiglia, [Optional, DefaultParameterValue(-1), In, Out] ref int idMenuDelGiorno, [Optional, DefaultParameterValue(-1), In, Out] ref int idFidelityCard);
        [DispId(0x68030019)]
        bool LastOperazioneCancelled { [DispId(0x68030019)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// The return is marshalled from a VARIANT, so its CLR type depends on what the COM side
        /// places in it. Check for null or the expected type before casting.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030033)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object deleteRiga([In, Out] ref int riga);
        /// <summary>
        /// This is read-only. The value crosses as a plain double with no rounding applied by the
        /// interop layer.
        /// </summary>
        [DispId(0x68030018)]
        double importoComanda { [DispId(0x68030018)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x68030017)]
        double imponibileComanda { [DispId(0x68030017)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030034)]
        void impostaCentriProduzione([In, Out, MarshalAs(UnmanagedType.Interface)] ref VBA.Collection CollezioneCDP);
        /// <summary>
        /// collCentriProd travels by ref as an interface, so the callee could replace the caller's
        /// reference. The result type risultatoStampaComanda is returned by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030035)]
        risultatoStampaComanda stampa([In, Out, MarshalAs(UnmanagedType.Interface)] ref centriProduzione collCentriProd, [In, Out] ref bool ordinaComanda, [In, Out] ref Utilities2bit.kTipoTurno turnoDaStampare);
        [DispId(0x60030036), MethodImpl(MethodImplOptions.InternalCall)]
        risultatoStampaComanda StampaCompleta([In, Out, MarshalAs(UnmanagedType.Interface)] ref centriProduzione collCentriProd, [In, Out] ref bool ordinaComanda, [In, Out] ref Utilities2bit.kTipoTurno turnoDaStampare);
        /// <summary>
        /// Unlike stampa and StampaCompleta, Ristampa takes no kTipoTurno argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030037)]
        risultatoStampaComanda Ristampa([In, Out, MarshalAs(UnmanagedType.Interface)] ref centriProduzione collCentriProd, [In, Out] ref bool ordinaComanda);
        /// <summary>
        /// descrizione and idRigaCreata are optional with no declared default, while importo and
        /// aIva default to 0. To read idRigaCreata after the call, pass your own variable, because
        /// an omitted ref argument is written into a discarded temporary.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030039)]
        int creaMenuFisso([In, Out] ref int idUtente, [In, Out] ref int idTipoMenuFisso, [In, Out] ref double qta, [In, Out, Optional, MarshalAs(UnmanagedType.BStr)] ref string descrizione, [Optional, In, Out, DefaultParameterValue((double)0)] ref double importo, [DefaultParameterValue((double)0), In, Out, Optional] ref double aIva, [Optional, In, Out] ref int idRigaCreata);
        [DispId(0x6003003A), MethodImpl(MethodImplOptions.InternalCall)]
        void addToMenuFisso([In, Out] ref int idRiga);
        [DispId(0x6003003B), MethodImpl(MethodImplOptions.InternalCall)]
        void deleteMenuFisso([In, Out] ref int idRiga);
        /// <summary>
        /// The string crosses as a BSTR and is copied in each direction. The matching setter uses
        /// the same DispId and takes the value by ref.
        /// </summary>
        [DispId(0x68030016), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_oraConsegnaAsporto();
        [DispId(0x68030016), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_oraConsegnaAsporto([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// The setter for noteAsporto is declared further down, after the telefono setters, to keep
        /// vtable order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030015)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_noteAsporto();
        /// <summary>
        /// This is read-only. set_telefonoAsportoTemporaneo has a different DispId, so it is a
        /// separate member, not this property's setter.
        /// </summary>
        [DispId(0x68030014)]
        string telefonoAsporto { [DispId(0x68030014)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x68030013)]
        string telefonoAsporto2 { [DispId(0x68030013)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030012)]
        void set_telefonoAsportoTemporaneo([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030011)]
        void set_telefonoAsportoTemporaneo2([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030015), SpecialName]
        void set_noteAsporto([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// idConto defaults to -1 when omitted. The Tavolo is passed by ref as an interface, so the
        /// caller's reference may be replaced by the callee.
        /// </summary>
        [DispId(0x6003003C), MethodImpl(MethodImplOptions.InternalCall)]
        void trasferisciATavolo([In, Out, MarshalAs(UnmanagedType.Interface)] ref Tavolo Tavolo, [In, Out, Optional, DefaultParameterValue(-1)] ref int idConto);
        [DispId(0x68030010)]
        bool stampabile { [DispId(0x68030010)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x6803000F)]
        bool StampataAlmenoUnaVolta { [DispId(0x6803000F)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003003F)]
        void updateClienteAsporto([In, Out] ref int idClienteToUpdate);
        /// <summary>
        /// All eight parameters are required by-ref arguments. idRigaMasterRet is a by-ref int
        /// whose value should be read from the caller's variable after the call.
        /// </summary>
        [DispId(0x60030040), MethodImpl(MethodImplOptions.InternalCall)]
        void creaComposizione([In, Out] ref rigaComanda_tipoComposizione tipo, [In, Out] ref Array vettoreIndiciRigheComposizione, [In, Out] ref int turnoComposta, [In, Out] ref int idUtenteCreazione, [In, Out] ref bool rigaStampabile, [In, Out] ref int idRigaMasterRet, [In, Out] ref short nrFamiglia, [In, Out] ref int idMenuDelGiorno);
        [DispId(0x60030041), MethodImpl(MethodImplOptions.InternalCall)]
        void salvaInformazioniConsegna_dopoCreazioneConto([In, Out, MarshalAs(UnmanagedType.Interface)] ref Conto m_conto);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030042)]
        int numeroPietanze();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030043)]
        int numeroPietanzeAsporto();
        /// <summary>
        /// Besides the int result, five doubles are passed by ref. The caller must supply five
        /// variables and read them afterwards.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030044)]
        int numeroPietanzeAsportoPerFormato([In, Out] ref double normale, [In, Out] ref double formato1, [In, Out] ref double formato2, [In, Out] ref double formato3, [In, Out] ref double formato4);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030045)]
        double numeroCoperti();
        [DispId(0x6803000E)]
        string operatoreAssociato { [DispId(0x6803000E)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// The message string and collection go in by ref, and the result comes back as a
        /// VARIANT-backed object whose type must be checked before use.
        /// </summary>
        [DispId(0x60030046), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object inviaMessaggio_CDPComanda([In, Out, MarshalAs(UnmanagedType.BStr)] ref string messaggio, [In, Out, MarshalAs(UnmanagedType.Interface)] ref VBA.Collection collCdp);
        [DispId(0x60030047), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object inviaMessaggio_CDPComanda_IntestazionePersonalizzata([In, Out, MarshalAs(UnmanagedType.BStr)] ref string intestazione, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string messaggio, [In, Out, MarshalAs(UnmanagedType.Interface)] ref VBA.Collection collCdp, [In, Out] ref bool stampaLineeSeparatrici);
        /// <summary>
        /// This has the same signature as the IntestazionePersonalizzata variant, with its own
        /// DispId.
        /// </summary>
        [DispId(0x60030048), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object inviaMessaggio_CDPComanda_IntestazionePersonalizzataNoTaglioCarta([In, Out, MarshalAs(UnmanagedType.BStr)] ref string intestazione, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string messaggio, [In, Out, MarshalAs(UnmanagedType.Interface)] ref VBA.Collection collCdp, [In, Out] ref bool stampaLineeSeparatrici);
        [DispId(0x6003004A), MethodImpl(MethodImplOptions.InternalCall)]
        void compatta([In, Out] ref bool mantieniOrdinamentoRighe);
        [DispId(0x6803000D)]
        string errStampanti_nomiStampanti { [DispId(0x6803000D)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// codiceErrore is an enum from PrinterDriverV10 passed by ref, so the caller's variable
        /// may hold a different value afterwards.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003004C)]
        void managerEventiStampa_Comanda_ErroreStampante([In, Out] ref PrinterDriverV10.ErroreStampante codiceErrore);
        [DispId(0x6803000C)]
        double ImportoSpesaMinima { [DispId(0x6803000C)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x6803000B)]
        short QtaPietanzeFormatoPersonalizzato1 { [DispId(0x6803000B)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x6803000A)]
        short QtaPietanzeFormatoPersonalizzato2 { [DispId(0x6803000A)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x68030009)]
        short QtaPietanzeFormatoPersonalizzato3 { [DispId(0x68030009)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x68030008)]
        short QtaPietanzeFormatoPersonalizzato4 { [DispId(0x68030008)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x68030007)]
        short QtaPietanzeFormatoMezzo { [DispId(0x68030007)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// get_QtaPietanzeInserite is a parameterised getter with no declared property. Call it as
        /// a method, passing idPietanza by ref. The next member has a different DispId and is a
        /// separate accessor.
        /// </summary>
        [DispId(0x68030006), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        short get_QtaPietanzeInserite([In, Out] ref int idPietanza);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030005)]
        short get_QtaPietanzeInseriteNonStampate([In, Out] ref int idPietanza);
        [DispId(0x68030004)]
        short QtaPietanzeFormatoQuarto { [DispId(0x68030004)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x68030003)]
        RigaComanda rigaTrasporto { [DispId(0x68030003)] [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x68030002)]
        RigaComanda rigaServizio { [DispId(0x68030002)] [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003004F)]
        void AggiornaSpeseConsegnaDomicilio();
        [DispId(0x60030050), MethodImpl(MethodImplOptions.InternalCall)]
        void AggiornaSpeseServizio();
        [DispId(0x60030055), MethodImpl(MethodImplOptions.InternalCall)]
        bool TestEliminaSpeseConsegnaDomicilio();
        [DispId(0x60030056), MethodImpl(MethodImplOptions.InternalCall)]
        bool TestEliminaServizio();
        [DispId(0x60030058), MethodImpl(MethodImplOptions.InternalCall)]
        bool TestEsistenzaSpesaConsegnaDomicilio([In, Out] ref int idUtente, [In, Out] ref short idListino, [In, Out] ref int turno);
        [DispId(0x60030059), MethodImpl(MethodImplOptions.InternalCall)]
        bool TestEsistenzaServizio([In, Out] ref int idUtente, [In, Out] ref short idListino, [In, Out] ref int turno);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003005A)]
        int getnumeroComandaById([In, Out] ref int locIdComanda);
        /// <summary>
        /// The DateTime is converted from a COM DATE value, which carries no time-zone information,
        /// so the result's Kind is Unspecified.
        /// </summary>
        [DispId(0x6003005B), MethodImpl(MethodImplOptions.InternalCall)]
        DateTime getOraProduzione();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003005C)]
        bool GetApplicaServizio();
        /// <summary>
        /// GetApplicaServizio and setApplicaServizio have different DispIds and signatures, so they
        /// are two methods, not a property pair. The setter takes three by-ref arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003005D)]
        void setApplicaServizio([In, Out] ref bool isApplica, [In, Out] ref int idUtente, [In, Out] ref int turnoAttivo);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003005E)]
        bool CreaContiSeparatiByFamiglia();
        /// <summary>
        /// The returned collection is a live COM object whose items are untyped and indexed from 1.
        /// </summary>
        [DispId(0x6003005F), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        VBA.Collection getListOfTallonToPrint();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030060)]
        double getQtaTotalePietanzeBy([In, Out] ref short idFamiglia);
        [DispId(0x60030061), MethodImpl(MethodImplOptions.InternalCall)]
        bool EsisteCopertoFor([In, Out] ref short idFamiglia);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030062)]
        void CheckEsistenzaNumeroComanda();
        [DispId(0x60030065), MethodImpl(MethodImplOptions.InternalCall)]
        bool CambiaTipoComandaInAsporto([In, Out] ref OptionManager.tipoConsegnaAsporto tipoConsegna);
        /// <summary>
        /// idTavolo and idSala default to -1 when omitted. typComanda and tipoConsegna are required
        /// and passed by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030066)]
        bool CambioVeloceTipoComandaIn([In, Out] ref tipoComanda typComanda, [In, Out] ref OptionManager.tipoConsegnaAsporto tipoConsegna, [In, Out, Optional, DefaultParameterValue(-1)] ref int idTavolo, [In, Out, Optional, DefaultParameterValue(-1)] ref int idSala);
        [DispId(0x68030001)]
        bool EsisteScontoSulTotale { [DispId(0x68030001)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030067)]
        bool UpdateOraOrdinazioneIfNeeded();
        [DispId(0x60030069), MethodImpl(MethodImplOptions.InternalCall)]
        bool EliminaComposizioneMenu([In, Out] ref int chiaveComposizione);
        [DispId(0x6003006A), MethodImpl(MethodImplOptions.InternalCall)]
        bool RimuoviChiaveComposizioneMenu([In, Out] ref int chiaveComposizione);
        /// <summary>
        /// The bool result and retMessaggio are both outputs. Pass a string variable, since the
        /// BSTR written back replaces its contents.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003006B)]
        bool TestaSeOkPerStampaSuCDP([In, Out, MarshalAs(UnmanagedType.BStr)] ref string retMessaggio);
        [DispId(0x6003006C), MethodImpl(MethodImplOptions.InternalCall)]
        bool TestaUltimaRigaInseritaSeOkPerStampaSuCDP([In, Out, MarshalAs(UnmanagedType.BStr)] ref string retMessaggio);
        /// <summary>
        /// Nothing is returned directly: both results arrive through the by-ref bools, so pass
        /// variables and read them after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003006E)]
        void CheckForPromo_Forced([In, Out] ref bool retIsDone, [In, Out] ref bool retIsRowsModified);
        /// <summary>
        /// isAttivoModuloDiscoteche is passed by ref alongside the bool result, so the caller's
        /// variable may be updated by the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030082)]
        bool CheckImportiComanda([In, Out] ref bool isAttivoModuloDiscoteche);
    }
}
