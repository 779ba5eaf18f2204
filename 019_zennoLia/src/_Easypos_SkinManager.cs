/*
 * Declares the .NET view of a COM dual interface that holds skin colours and loads or saves them.
 * Colours are exposed as double properties. All nineteen getters come first, with DispIds running
 * down from 0x68030012 to 0x68030000, and the nineteen setters follow in the same DispId order.
 * The vtable slots follow this declaration order, so the grouping must stay as it is.
 * LoadSkinColor and SaveSkinColor take a software type, a multi-company flag and a database name,
 * all by reference, and return a VARIANT. The two loadDefault methods fill in defaults from an
 * OptionManager.kColoreProgramma value.
 */
#pragma warning disable 1591

namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the interface ID used when the runtime asks the COM object for this interface.
    /// TypeLibType 4304 is 0x10D0 (hidden, dual, nonextensible, dispatchable), the same flags as
    /// the other interfaces here.
    /// </summary>
    [Guid("1D6645F3-295A-4911-A5B2-8D4BECD3EC7F")]
    [TypeLibType(4304)]
    [ComImport]
    public interface _Easypos_SkinManager
    {
        /// <summary>
        /// Both arguments are [In, Out] by reference, so the flag and the BSTR database name may be
        /// changed by the COM side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030013)]
        void InitMultiAzienda([In, Out] ref bool isMultiAziendaAttivo, [MarshalAs(UnmanagedType.BStr), In, Out] ref string NomeDbAzienda);

        /// <summary>
        /// The return value is marshalled as a VARIANT into object, so callers must check its
        /// runtime type before using it. All three inputs travel by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x60030014)]
        object LoadSkinColor([In, Out] ref skinTipoSW tipoSoftware, [In, Out] ref bool isMultiAzienda, [MarshalAs(UnmanagedType.BStr), In, Out] ref string NomeDbAzienda);

        /// <summary>
        /// Has the same parameter list and VARIANT return as LoadSkinColor, bound to DispId
        /// 0x60030016.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x60030016)]
        object SaveSkinColor([In, Out] ref skinTipoSW tipoSoftware, [In, Out] ref bool isMultiAzienda, [MarshalAs(UnmanagedType.BStr), In, Out] ref string NomeDbAzienda);

        /// <summary>
        /// Each getter returns its colour as a double. Late-bound callers reach it through the
        /// DispId it shares with the matching setter below.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030012)]
        double get_BackColor_Form();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030011)]
        double get_BackColor_Button();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030010)]
        double get_BackColor_Text();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6803000F)]
        double get_BackButtonColor_Scroll();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6803000E)]
        double get_BackColor_SpecialButton();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6803000D)]
        double get_BackColor_Display();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6803000C)]
        double get_BackColor_Turni();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6803000B)]
        double get_ForeColor_Testo();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6803000A)]
        double get_ForeColor_Button();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030009)]
        double get_ForeColor_Grid();

        /// <summary>
        /// The RowGridComanda getters, from DispId 0x68030008 down to 0x68030000, close the getter
        /// block. Their setters appear in the same order further down.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030008)]
        double get_BackColor_RowGridComanda_NonIncludereInConto();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030007)]
        double get_BackColor_RowGridComanda_TurnoVeloce();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030006)]
        double get_BackColor_RowGridComanda_InComposizione_BackColor();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030005)]
        double get_BackColor_RowGridComanda_Composta();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030004)]
        double get_BackColor_RowGridComanda_Variazione();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030003)]
        double get_BackColor_RowGridComanda_Omaggio();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030002)]
        double get_BackColor_RowGridComanda_RigaBloccata();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030001)]
        double get_ForeColor_RowGridComanda_PrezzoVariazione();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030000)]
        double get_ForeColor_RowGridComanda_PrezzoInComposizione();

        /// <summary>
        /// The setter block starts here. Each setter takes its value by reference as RHS and reuses
        /// its getter's DispId, so moving one out of this order shifts every later vtable slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030012)]
        void set_BackColor_Form([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030011)]
        void set_BackColor_Button([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030010)]
        void set_BackColor_Text([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6803000F)]
        void set_BackButtonColor_Scroll([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6803000E)]
        void set_BackColor_SpecialButton([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6803000D)]
        void set_BackColor_Display([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6803000C)]
        void set_BackColor_Turni([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6803000B)]
        void set_ForeColor_Testo([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6803000A)]
        void set_ForeColor_Button([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030009)]
        void set_ForeColor_Grid([In, Out] ref double RHS);

        /// <summary>
        /// The RowGridComanda setters mirror their getters one to one, from 0x68030008 down to
        /// 0x68030000.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030008)]
        void set_BackColor_RowGridComanda_NonIncludereInConto([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030007)]
        void set_BackColor_RowGridComanda_TurnoVeloce([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030006)]
        void set_BackColor_RowGridComanda_InComposizione_BackColor([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030005)]
        void set_BackColor_RowGridComanda_Composta([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030004)]
        void set_BackColor_RowGridComanda_Variazione([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030003)]
        void set_BackColor_RowGridComanda_Omaggio([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030002)]
        void set_BackColor_RowGridComanda_RigaBloccata([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030001)]
        void set_ForeColor_RowGridComanda_PrezzoVariazione([In, Out] ref double RHS);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030000)]
        void set_ForeColor_RowGridComanda_PrezzoInComposizione([In, Out] ref double RHS);

        /// <summary>
        /// Takes an OptionManager.kColoreProgramma by reference and returns nothing, so any result
        /// reaches the caller through the colour properties or the ref argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003001B)]
        void loadDefaultSkinColour([In, Out] ref OptionManager.kColoreProgramma skinColour);

        /// <summary>
        /// Works like loadDefaultSkinColour, with an extra skinTipoSW argument, also passed by
        /// reference, that selects the software type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6003001C)]
        void loadDefaultSkinColourBySoftware([In, Out] ref OptionManager.kColoreProgramma skinColour, [In, Out] ref skinTipoSW swType);
    }
}

#pragma warning restore 1591
