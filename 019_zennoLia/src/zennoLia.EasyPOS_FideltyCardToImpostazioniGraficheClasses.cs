/*
 * Declares managed wrappers for four COM classes, each created by the GUID on its class and driven
 * through the interfaces it lists. No method has a managed body: the runtime forwards every extern
 * InternalCall member to the COM object, so behaviour, checks and stored state all live on the COM
 * side. Values cross as ints, doubles, bools or BSTR strings. Every setter takes its argument by
 * ref, so callers must pass a variable that the COM object may overwrite. A getter and setter with
 * the same DispId are the two accessors of one dispatch property.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    [Guid("0B034C68-0651-41AF-8078-C5F0F4BA9B2F")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport()]
    public partial class easyPOS_FideltyCardClass : _easyPOS_FideltyCard, easyPOS_FideltyCard
    {
        // Methods
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68020006)]
        public virtual extern int get_idTessera();
        /// <summary>
        /// Shares DispId 0x68020006 with get_idTessera, so both reach the same idTessera property.
        /// Because the int goes by ref, a literal cannot be passed and the variable may hold a
        /// different value after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68020006)]
        public virtual extern void set_idTessera([In, Out] ref int p0);
        /// <summary>
        /// The double comes straight from the COM object. The managed side applies no rounding or
        /// range check.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68020002)]
        public virtual extern double get_creditoInizialeTesseraPrepagata();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68020002)]
        public virtual extern void set_creditoInizialeTesseraPrepagata([In, Out] ref double p0);
        /// <summary>
        /// creditoTesseraPrepagata uses DispId 0x68020001 and creditoInizialeTesseraPrepagata uses
        /// 0x68020002. They are separate dispatch properties, so writing one does not go through
        /// the other's accessors.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68020001)]
        public virtual extern double get_creditoTesseraPrepagata();
        /// <summary>
        /// Pairs with get_creditoTesseraPrepagata through the shared DispId. The double is passed
        /// by ref and may be written back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68020001)]
        public virtual extern void set_creditoTesseraPrepagata([In, Out] ref double p0);
        /// <summary>
        /// idTransazione holds DispId 0x68020000, the lowest in this class. Its getter and setter
        /// pair up the same way as the other properties.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68020000)]
        public virtual extern int get_idTransazione();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68020000)]
        public virtual extern void set_idTransazione([In, Out] ref int p0);
    }
    
    /// <summary>
    /// Wraps a COM object with a single method that produces a string from a sqlString_POS value
    /// plus an optional id and three optional text filters.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    [Guid("71910B21-9A1D-47F6-92A0-D6B0C1FDEF73")]
    [ComConversionLoss]
    [ClassInterface(ClassInterfaceType.None)]
    public class easyPOS_SQLStringClass : _easyPOS_SQLString, easyPOS_SQLString
    {
        /// <summary>
        /// The result crosses as a BSTR and arrives as a managed string. The three filter arguments
        /// default to an empty string when omitted, while id is optional with no declared default.
        /// All five arguments are ref, so the COM object may write back into any of them, including
        /// sql.
        /// </summary>
        [DispId(0x60030002)][return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern string getSQLString([In, Out] ref sqlString_POS sql, [In, Out, Optional] ref int id, [In, Out, Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] ref string filtro1, [In, Out, Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] ref string filtro2, [In, Out, Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] ref string filtro3);
    }

    [Guid("C25028F0-C0FB-48D4-8E95-96310312072C")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComConversionLoss]
    public partial class easyposDestinazioniClienteClass : _easyposDestinazioniCliente, easyposDestinazioniCliente
    {
        // Methods
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030014)]
        public virtual extern bool load([In, Out] ref int locIdDestinazione);

        /// <summary>
        /// load above takes the destination id by ref and reports its outcome as a bool. The
        /// getters from here on are separate dispatch calls, each returning one value, so reading a
        /// full record costs one call per field.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020011)]
        public virtual extern int get_idDestinazione();
        /// <summary>
        /// String getters from here to get_telefono2 each turn a BSTR into a managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020010)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_CodiceDestinazione();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6802000f)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ragioneSociale();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6802000e)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_indirizzo();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6802000d)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_CAP();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6802000c)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_comune();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6802000b)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Provincia();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6802000a)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Nazione();
        /// <summary>
        /// This is the only bool getter in the class. Every other getter returns an int or a
        /// string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020009)]
        public virtual extern bool get_IsFatturazione();
        /// <summary>
        /// idZona comes back as an int, like idDestinazione. No lookup of the zone happens on the
        /// managed side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020008)]
        public virtual extern int get_idZona();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020007)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_telefono();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020006)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_coordinata();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020005)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Civico();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020004)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Interno();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020003)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Piano();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020002)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Scala();
        /// <summary>
        /// telefono2 is a separate property from telefono, with DispId 0x68020001 against
        /// 0x68020007. Writing one leaves the other's accessors untouched.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020001)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_telefono2();

        /// <summary>
        /// The setters mirror the getters above in the same DispId order, 0x68020011 down to
        /// 0x68020001. Each one is the write accessor of the getter that shares its DispId.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020011)]
        public virtual extern void set_idDestinazione([In, Out] ref int p0);
        /// <summary>
        /// Each string setter marshals the managed string as a BSTR in both directions. After the
        /// call, the caller's variable may hold whatever the COM object wrote back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020010)]
        public virtual extern void set_CodiceDestinazione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6802000f)]
        public virtual extern void set_ragioneSociale([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6802000e)]
        public virtual extern void set_indirizzo([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6802000d)]
        public virtual extern void set_CAP([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6802000c)]
        public virtual extern void set_comune([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6802000b)]
        public virtual extern void set_Provincia([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6802000a)]
        public virtual extern void set_Nazione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// The bool goes by ref like every other setter argument, so it needs a variable, not a
        /// literal.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020009)]
        public virtual extern void set_IsFatturazione([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020008)]
        public virtual extern void set_idZona([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020007)]
        public virtual extern void set_telefono([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020006)]
        public virtual extern void set_coordinata([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020005)]
        public virtual extern void set_Civico([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020004)]
        public virtual extern void set_Interno([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020003)]
        public virtual extern void set_Piano([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020002)]
        public virtual extern void set_Scala([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// This is the last setter, the write side of get_telefono2, and it shares DispId
        /// 0x68020001 with that getter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68020001)]
        public virtual extern void set_telefono2([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
    }

    /// <summary>
    /// Wraps a COM object with one parameterless method and two lookups. Both lookups return
    /// OptionManager.coloriTavolo.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    [Guid("31A483E5-884C-4E6F-9C91-F11B2E136612")]
    public class impostazioniGraficheClass : _impostazioniGrafiche, impostazioniGrafiche
    {
        // Methods
        [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void caricaImpostazioniGrafiche();
        /// <summary>
        /// Looks up a colour keyed by a statiTavolo value passed by ref. The COM object picks the
        /// result, and the caller's variable may change.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)]
        public virtual extern OptionManager.coloriTavolo coloreStato([In, Out] ref statiTavolo idStato);
        /// <summary>
        /// Same return type as coloreStato, but keyed by a plain int index. No managed range check
        /// is made, so any out-of-range index goes to the COM object as is.
        /// </summary>
        [DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern OptionManager.coloriTavolo coloreStatoByIndex([In, Out] ref int idIndex);
    }
}
