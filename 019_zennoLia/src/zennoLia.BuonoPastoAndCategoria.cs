/*
 * Declares two imported COM interfaces that managed code uses to call objects described by a type
 * library: one exposes numeric, text and flag properties plus load, create and delete calls, the
 * other exposes category flags, linked ids, a font and bulk load and price-update calls. Each
 * property is a get_/set_ method pair sharing one DispId, and every setter takes its value by ref,
 * so the callee may write back into the caller's variable. The interfaces are ComImport with no
 * InterfaceType attribute, so the runtime treats them as dual and binds early-bound calls by
 * vtable slot in declaration order. Reordering, inserting or removing a member therefore shifts
 * slots and makes calls land on the wrong method.
 */
namespace zennoLia {
    /// <summary>
    /// The Guid is the interface IID that QueryInterface uses when a COM object is cast to this
    /// type, so it must match the type library exactly or the cast throws InvalidCastException.
    /// ComConversionLoss records that the importer could not represent some type information from
    /// the library.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibType((System.Int16)(4304))]
    [System.Runtime.InteropServices.ComConversionLoss()]
    [System.Runtime.InteropServices.Guid("280CC185-A0BC-4F4D-8C6E-654B48CA2D8C")]
    public interface _BuonoPasto {
        /// <summary>
        /// Methods keep the default PreserveSig behaviour, so the runtime converts a failing
        /// HRESULT into a managed exception rather than returning it. The id is [In, Out] by ref,
        /// so the variable passed may hold a different value after the call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809352)]
        void load(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 id);

        /// <summary>
        /// SpecialName together with the DispId shared with get_colorePulsante marks these two
        /// methods as the put and get of one property. Here the setter comes before the getter, and
        /// that order is part of the slot layout.
        /// </summary>
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027079)]
        void set_colorePulsante(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 p0);

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027079)]
        int get_colorePulsante();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027078)]
        void set_ordinePulsante(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 p0);

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027078)]
        int get_ordinePulsante();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027077)]
        void set_id(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 p0);

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027077)]
        int get_id();

        /// <summary>
        /// The string crosses as a BSTR that the marshaler allocates and frees, and because it is
        /// by ref a different string may come back in the caller's variable.
        /// </summary>
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027075)]
        void set_descrizione(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027075)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_descrizione();

        /// <summary>
        /// For this property the getter precedes the setter, unlike the properties above. The mixed
        /// order mirrors the library's slot layout and must be kept as it is.
        /// </summary>
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027074)]
        double get_importo();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027074)]
        void set_importo(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double p0);

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027073)]
        double get_Sconto();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027073)]
        void set_Sconto(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double p0);

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027072)]
        double get_aliquotaIva();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027072)]
        void set_aliquotaIva(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double p0);

        /// <summary>
        /// Under COM interop a bool return is marshalled as a VARIANT_BOOL by default, and the
        /// marshaler maps any nonzero value to true.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809353)]
        bool eliminaBuonoPasto();

        /// <summary>
        /// The int is the method's logical return value. The HRESULT is consumed by the runtime and
        /// is never seen by the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809354)]
        int creaBuonoPasto();
    }

    /// <summary>
    /// This interface shares the same dual layout rules as the one above but carries no
    /// ComConversionLoss. Its DispIds are scoped to this interface, so values repeated from the
    /// first interface, such as 1745027077 on get_idCategoria, do not clash.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("CC83FC6C-88E5-4147-A324-7B125F3EEC0D")]
    [System.Runtime.InteropServices.TypeLibType((System.Int16)(4304))]
    public interface _Categoria {
        [System.Runtime.InteropServices.DispId(1610809385)]
        void loadCategorieVariazioni();

        /// <summary>
        /// Each bool property below is a get/put pair on one DispId, with the put taking its value
        /// by ref like every setter in this file.
        /// </summary>
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027110)]
        bool get_isMaggiorazioneAsporto();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027110)]
        void set_isMaggiorazioneAsporto(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool p0);

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027109)]
        bool get_isEscludiCalcoloScontoTotale();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027109)]
        void set_isEscludiCalcoloScontoTotale(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool p0);

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027108)]
        int get_idGruppoCategoria();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027108)]
        void set_idGruppoCategoria(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 p0);

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027107)]
        int get_idCategoriaSuccessiva();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027107)]
        void set_idCategoriaSuccessiva(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 p0);

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027106)]
        bool get_isEscludiCalcoloMaggiorazioneTotale();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027106)]
        void set_isEscludiCalcoloMaggiorazioneTotale(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool p0);

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027105)]
        bool get_isVisualizzaSuLista();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027105)]
        void set_isVisualizzaSuLista(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool p0);

        /// <summary>
        /// All 19 parameters are [In, Out] by ref, so each must be passed as a variable and any of
        /// them may be overwritten. Many share a type (several ints, bools and doubles), so passing
        /// two arguments in swapped order still compiles and silently misassigns values.
        /// TurnoPredefinito is a 16-bit short, unlike the 32-bit ids around it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809386)]
        void loadEx(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 LDidCategoria, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LDdescrizione, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 LDidIcona, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 LDColoreSfondo, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 LDColoreTesto, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LDDescrizionePulsante, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double LDPrezzoMassimo, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double LDImportoMaggiorazioneASporto, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 LDTurnoConcorrente, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.SafeArray, SafeArraySubType = System.Runtime.InteropServices.VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(zennoLia.descrizioneElemento))] ref System.Array LDVettoreDescrizioni, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 LDIdSuperCategoria, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref short TurnoPredefinito, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool LDisMaggiorazioneAsporto, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool LDisEscludiCalcoloScontoTotale, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool LDisEscludiCalcoloMaggiorazioneTotale, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool LDisVisualizzaSuLista, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool LDisCategoriaSistema, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 LDidGruppoCategoria, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 LDidCategoriaSuccessiva);

        /// <summary>
        /// Both the id and the LinguaListino value are passed by reference and may be changed by
        /// the callee.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809388)]
        void load(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 idCategoria, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref zennoLia.LinguaListino lingua);

        /// <summary>
        /// All 19 parameters are by-ref doubles, so the compiler cannot catch an argument placed in
        /// the wrong position. Callers must follow the declared order exactly, and any value may be
        /// rewritten on return.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809389)]
        void AggiornaPrezziFormatiMassimi(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimo_Mezzo, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimo_Terzo, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimo_Quarto, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP1, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP2, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP3, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP4, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP1_mezzo, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP2_mezzo, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP3_mezzo, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP4_mezzo, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP1_Terzo, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP2_Terzo, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP3_Terzo, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP4_Terzo, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP1_quarto, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP2_quarto, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP3_quarto, 
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double PrezzoMassimoFP4_quarto);

        [System.Runtime.InteropServices.DispId(1610809390)]
        void eliminaCategoria();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027077)]
        int get_idCategoria();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027077)]
        void set_idCategoria(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref System.Int32 p0);

        /// <summary>
        /// The lingua property has the same shape as load's second parameter, and its setter also
        /// takes the value by ref.
        /// </summary>
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027075)]
        zennoLia.LinguaListino get_lingua();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027075)]
        void set_lingua(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref zennoLia.LinguaListino p0);

        /// <summary>
        /// UnmanagedType.Struct marshals the return as a VARIANT, so the managed object's runtime
        /// type depends on what the callee stored in it. The caller has to test the type before
        /// casting.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809391)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object FillHasVariazioniAssociate();

        /// <summary>
        /// The font crosses as a COM interface pointer and arrives as a runtime-callable wrapper
        /// around the stdole font object. The setter passes it by ref, so the callee can replace
        /// the reference.
        /// </summary>
        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027073)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        stdole.StdFont get_FontUser();

        [System.Runtime.CompilerServices.SpecialName()]
        [System.Runtime.InteropServices.DispId(1745027073)]
        void set_FontUser(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref stdole.StdFont p0);

        /// <summary>
        /// The bool result is marshalled from a VARIANT_BOOL, as with the other bool returns, and
        /// this method takes no arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809394)]
        bool TestaSeCategoriaSuccessivaDiAltraCategoria();

        /// <summary>
        /// Unlike the method above, this overload receives the list object by ref as an interface
        /// pointer. After the call the caller's variable may refer to a different object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809395)]
        bool TestaSeCategoriaSuccessivaDiAltraCategoriaByListinoCats(
            [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref zennoLia.ListinoPietanze Listino);
    }
}
