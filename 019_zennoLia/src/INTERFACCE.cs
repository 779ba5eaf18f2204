/*
 * Declares COM interfaces through which managed code drives a COM component handling dish
 * variation categories, production centres and suspended handheld orders. None of the members has
 * a managed body: the runtime forwards every call to the COM object, passing strings as BSTR and
 * objects as interface pointers. On the category interface, get_/set_ property pairs sit beside
 * load, create, delete and filter methods on the same object. The suspended-order interface works
 * only through integer ids: a bill id gives the origin room and table, a table id gives a count of
 * suspended orders, and order, room, table and user ids together request a bill.
 */
namespace zennoLia {

    /// <summary>
    /// ComImport with this Guid means a COM object cast to this type is queried for this interface
    /// id. No InterfaceType attribute is given, so the runtime treats the interface as dual and
    /// binds members to vtable slots in declaration order. Reordering, adding or removing members
    /// shifts every later slot.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.ComConversionLoss]
    [System.Runtime.InteropServices.TypeLibType((short)4304)]
    [System.Runtime.InteropServices.Guid("2C7E864A-D2D2-4F85-B820-EC850AC591B9")]
    public interface _categoriaVariazioni {
        /// <summary>
        /// SpecialName, together with the DispId shared with set_lingua, makes this getter and the
        /// setter below the two halves of one COM property.
        /// </summary>
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027082)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        LinguaListino get_lingua();

        /// <summary>
        /// The value goes in by ref with In and Out, so callers must pass a variable, and the
        /// component may write a changed value back into it.
        /// </summary>
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.InteropServices.DispId(1745027082)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_lingua([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref LinguaListino p0);

        /// <summary>
        /// Every argument travels both ways, so any of them can come back altered.
        /// LDVettoreDescrizioni is marshalled as a SAFEARRAY whose elements are descrizioneElemento
        /// records. It must therefore hold elements of that type, and the caller must pass an Array
        /// variable rather than an expression.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809355)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void loadEx_1([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int id, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LDdescrizione, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LDDescrizionePulsante, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int LDColoreTesto, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int LDColorePulsante, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref short LDFiltroPietanza, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.SafeArray, SafeArraySubType=System.Runtime.InteropServices.VarEnum.VT_RECORD, SafeArrayUserDefinedSubType=typeof(zennoLia.descrizioneElemento))] ref System.Array LDVettoreDescrizioni);

        /// <summary>
        /// The id is passed by ref, so a literal cannot be passed. The caller needs a variable,
        /// whose value may differ after the call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809357)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void load([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int id);

        /// <summary>
        /// idIcona, with DispId 1745027077, is a separate property from idIcon, with DispId
        /// 1745027075. Reading or writing one does not go through the other's accessors.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027077)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int get_idIcona();

        [System.Runtime.InteropServices.DispId(1745027077)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_idIcona([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int p0);

        /// <summary>
        /// The setter is declared ahead of its getter. Because slots follow declaration order, this
        /// order is part of the layout and must be kept.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027076)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_id([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int p0);

        [System.Runtime.InteropServices.DispId(1745027076)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int get_id();

        /// <summary>
        /// The getter for idIcon comes here, but its setter appears much later, after
        /// set_descrizione. The two stay one property because they share a DispId, even though
        /// their slots are far apart.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027075)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int get_idIcon();

        /// <summary>
        /// Takes no id, so it acts on whichever category the called object currently represents.
        /// The bool is the component's success flag.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809358)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool eliminaCategoriaVariazioni();

        /// <summary>
        /// Takes no arguments and returns an int. The meaning of that int is defined by the
        /// component.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809359)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int creaCategoriaVariazioni();

        [System.Runtime.InteropServices.DispId(1745027074)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_descrizione();

        [System.Runtime.InteropServices.DispId(1745027074)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_descrizione([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        [System.Runtime.InteropServices.DispId(1745027075)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_idIcon([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int p0);

        /// <summary>
        /// The dish is passed by ref as an interface pointer, so the callee can replace the
        /// caller's reference. The result comes back as a VBA Collection interface, not a managed
        /// list.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809360)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        VBA.Collection filtraVariazioni_IngredientiPietanza([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref zennoLia.Pietanza pietanzaFiltro);

        /// <summary>
        /// Exposes the font as an OLE StdFont interface, which is shared with the COM side rather
        /// than copied into a managed font.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027072)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        stdole.StdFont get_FontUser();

        /// <summary>
        /// The font is taken by ref as an interface, so the caller's reference may be swapped
        /// during the set.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027072)]
        [System.Runtime.CompilerServices.SpecialName]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void set_FontUser([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref stdole.StdFont p0);
    }

    /// <summary>
    /// Has only a parameterless load returning nothing. Whatever it loads is never handed back
    /// through this interface.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("D8CDB798-B4E2-488D-B367-4452C0A2CEB5")]
    [System.Runtime.InteropServices.TypeLibType((short)4304)]
    public interface _centriProduzione {
        VBA.Collection centriProduzione { get; set; }

        [System.Runtime.InteropServices.DispId(1610809344)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void load();
        [System.Runtime.InteropServices.DispId(1610809347)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool TotaleConsegneInCarico([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref System.DateTime oraTarget, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int retTotConsegne_RitCli, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int retTotConsegne_ConsDom, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int retTotConsegne_Banco);
        [System.Runtime.InteropServices.DispId(1610809348)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int MaxConsegnePossibili_TuttiCDPAsporto();
    }

    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("567DD628-73E3-4457-BE5D-D8AF48284FC3")]
    [System.Runtime.InteropServices.TypeLibType((short)4304)]
    public interface _comandeSospesePDA {
        /// <summary>
        /// Returns an ADO Recordset interface. Its fields are defined by the component, so callers
        /// must read them by the names or positions it supplies.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809344)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ADODB.Recordset recuperaComandeContiSospesiPDA();

        /// <summary>
        /// Returns the origin room of bill idConto as a string, while the origin table is available
        /// both as a string below and as an int id through idTavolo_origineConto.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809345)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string Sala_origineConto([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int idConto);

        [System.Runtime.InteropServices.DispId(1610809346)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string Tavolo_origineConto([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int idConto);

        /// <summary>
        /// Counts suspended orders for one table id. The id is passed by ref, so it needs a
        /// variable.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809347)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int numeroComandeSospeseTavolo([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int idTavolo);

        /// <summary>
        /// Returns the component's success flag for deleting the suspended bill with the given id.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809348)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool eliminaContoSospeso([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int id);

        /// <summary>
        /// Same bill id as Tavolo_origineConto, but yields the table as an int id rather than text.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809349)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int idTavolo_origineConto([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int idConto);

        /// <summary>
        /// The result is marshalled as a VARIANT and arrives as a plain object. Callers must check
        /// its runtime type before using it, and each of the four ids may be written back.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809351)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object RichiediConto([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int locIdComanda, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int locIdSala, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int locIdTavolo, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref int locIdUtente);
    }
}
