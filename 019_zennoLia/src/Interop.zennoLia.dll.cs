/*
 * Declares the managed views of five COM dual interfaces (_Prenotazione, _Preorder,
 * _PrinterDevice, _Promozioni and _Promozioni_Caratteristiche) so .NET code can call objects that
 * a COM component implements. Each interface is bound to its COM counterpart by its Guid, and each
 * member by its DispId, so calls can go through the vtable or through IDispatch. Properties appear
 * as get_/set_ pairs marked SpecialName that share one DispId. Every property and method here uses
 * a 0x6803 or 0x6003 DispId prefix respectively. No state is held on the managed side: every value
 * lives in the COM object behind the interface.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Because the interface is dual and imported, the vtable slots follow the declaration order
    /// here, so reordering, adding or removing members breaks early-bound calls even when the
    /// DispIds stay correct.
    /// </summary>
    [ComImport, ComConversionLoss, Guid("A2BFA6D2-EE48-4673-8301-09C8F20F2665"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _Prenotazione
    {
        /// <summary>
        /// Setters take their value by reference ([In, Out] ref), so callers must pass an
        /// assignable variable, and the COM side may overwrite it. The getter below shares DispId
        /// 0x6803000c, so late-bound callers see one property named id.
        /// </summary>
        [DispId(0x6803000c), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_id([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6803000c), SpecialName]
        int get_id();
        /// <summary>
        /// DateTime crosses the boundary as a COM DATE, which is a double, so the value is
        /// converted on each get and set.
        /// </summary>
        [DispId(0x68030009), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_dataPrenotazione([In, Out] ref DateTime p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030009), SpecialName]
        DateTime get_dataPrenotazione();
        /// <summary>
        /// tempoNotifica is a plain double; no unit is fixed on this side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030007)]
        void set_tempoNotifica([In, Out] ref double p0);
        [SpecialName, DispId(0x68030007), MethodImpl(MethodImplOptions.InternalCall)]
        double get_tempoNotifica();
        /// <summary>
        /// Tavolo is passed by reference, so the caller's variable may hold a different value after
        /// the call returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000e)]
        void nuovaPrenotazione([In, Out] ref int Tavolo);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000f)]
        void eliminaPrenotazione();
        /// <summary>
        /// The callee allocates the returned BSTR; the interop marshaler copies it into a managed
        /// string and frees it.
        /// </summary>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030006)][return: MarshalAs(UnmanagedType.BStr)]
        string get_cliente();
        /// <summary>
        /// The string goes in and back out as a BSTR, so a changed value from the COM side replaces
        /// the caller's string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030006)]
        void set_cliente([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030005)]
        int get_coperti();
        [DispId(0x68030005), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_coperti([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030004), SpecialName][return: MarshalAs(UnmanagedType.BStr)]
        string get_notePrenotazione();
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030004)]
        void set_notePrenotazione([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        [DispId(0x68030003), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        int get_Tavolo();
        [SpecialName, DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall)]
        void set_Tavolo([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030002), SpecialName]
        void set_Sala([In, Out] ref int p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030002)]
        int get_Sala();
        /// <summary>
        /// All four arguments are by reference and may be rewritten by the callee. The bool result
        /// is marshaled as a VARIANT_BOOL, the default for COM interface methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030011)]
        bool checkEsistenzaAltrePrenotazioni([In, Out] ref int idPrenotazione, [In, Out] ref int idSala, [In, Out] ref int idTavolo, [In, Out] ref DateTime data);
    }

    /// <summary>
    /// Exposes only methods and no properties, so its state is reached solely through the arguments
    /// of these two calls.
    /// </summary>
    [ComImport, Guid("107F964B-8AC2-4564-88FA-D6E798A4FAC8"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _Preorder
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)]
        bool EliminaPreordine([In, Out] ref int idSala, [In, Out] ref int idTavolo);
        /// <summary>
        /// returnIdComanda is passed by reference, which is how the callee hands a value back
        /// alongside the bool result. C# requires the variable to be assigned before the call, for
        /// example to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030001)]
        bool CreaComandaFromPreordineBy([In, Out] ref int idSalaPreordine, [In, Out] ref int idTavoloPreordine, [In, Out] ref int returnIdComanda);
    }

    /// <summary>
    /// Pairs two properties, name and Index, with two parameterless methods that return results
    /// instead of writing to arguments.
    /// </summary>
    [ComImport, Guid("CFD101AB-867F-4763-A4D6-46EDACFB42C8"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), ComConversionLoss]
    public interface _PrinterDevice
    {
        /// <summary>
        /// The name setter and the getter below share DispId 0x68030008 and marshal the value as a
        /// BSTR.
        /// </summary>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030008)]
        void set_name([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030008)][return: MarshalAs(UnmanagedType.BStr)]
        string get_name();
        [SpecialName, DispId(0x68030007), MethodImpl(MethodImplOptions.InternalCall)]
        void set_Index([In, Out] ref int p0);
        [DispId(0x68030007), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        int get_Index();
        /// <summary>
        /// Returns its int directly rather than through a ref argument as the _Preorder calls do.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000a)]
        int creaStampante();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000b)]
        bool eliminaStampante();
    }

    /// <summary>
    /// Declares a single parameterless member, so it needs nothing from the caller beyond the
    /// object itself.
    /// </summary>
    [ComImport, Guid("D653864D-4DC1-4E58-9E3F-8B9A248BD7BB"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface _Promozioni
    {
        /// <summary>
        /// The bool result arrives as a VARIANT_BOOL.
        /// </summary>
        [DispId(0x60030000), MethodImpl(MethodImplOptions.InternalCall)]
        bool CaricaPromozioni();
    }

    /// <summary>
    /// Carries identifiers, four validity DateTimes, creation and update stamps and a user string,
    /// plus per-weekday flags and persistence calls keyed by locId.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable), Guid("1671413E-85AB-4999-83D6-96CD90EBE66D")]
    public interface _Promozioni_Caratteristiche
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030009), SpecialName]
        void set_id([In, Out] ref int p0);
        [DispId(0x68030009), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        int get_id();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030008), SpecialName]
        void set_idTestata([In, Out] ref int p0);
        [SpecialName, DispId(0x68030008), MethodImpl(MethodImplOptions.InternalCall)]
        int get_idTestata();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030007)]
        void set_idMagazzino([In, Out] ref int p0);
        [DispId(0x68030007), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        int get_idMagazzino();
        /// <summary>
        /// ValidaDal, ValidaAl, ValidaDalle and ValidaAlle are four separate DATE properties, each
        /// with its own DispId from 0x68030006 down to 0x68030003.
        /// </summary>
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030006)]
        void set_ValidaDal([In, Out] ref DateTime p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030006), SpecialName]
        DateTime get_ValidaDal();
        [DispId(0x68030005), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_ValidaAl([In, Out] ref DateTime p0);
        [SpecialName, DispId(0x68030005), MethodImpl(MethodImplOptions.InternalCall)]
        DateTime get_ValidaAl();
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030004)]
        void set_ValidaDalle([In, Out] ref DateTime p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030004)]
        DateTime get_ValidaDalle();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030003)]
        void set_ValidaAlle([In, Out] ref DateTime p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030003)]
        DateTime get_ValidaAlle();
        /// <summary>
        /// The result is marshaled as a VARIANT (UnmanagedType.Struct on object), so the managed
        /// caller receives whatever boxed value the COM side puts in it. weekDayNumber is a 16-bit
        /// short, not an int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000a)][return: MarshalAs(UnmanagedType.Struct)]
        object SetValidaNelGiorno([In, Out] ref short weekDayNumber, [In, Out] ref bool isAttiva);
        /// <summary>
        /// Reads back the flag for the same short weekDayNumber that SetValidaNelGiorno takes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000b)]
        bool GetValidaNelGiorno([In, Out] ref short weekDayNumber);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030002), SpecialName]
        void set_DataCreaz([In, Out] ref DateTime p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030002)]
        DateTime get_DataCreaz();
        [SpecialName, DispId(0x68030001), MethodImpl(MethodImplOptions.InternalCall)]
        void set_DataAgg([In, Out] ref DateTime p0);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030001)]
        DateTime get_DataAgg();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030000)]
        void set_UtenteUltimoAccesso([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030000)][return: MarshalAs(UnmanagedType.BStr)]
        string get_UtenteUltimoAccesso();
        /// <summary>
        /// init, isUsedOnDB and Delete each take locId by reference, so a literal cannot be passed
        /// and the caller's variable may change.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000c)]
        bool init([In, Out] ref int locId);
        /// <summary>
        /// Save takes no arguments and reports its outcome only through the VARIANT_BOOL result.
        /// </summary>
        [DispId(0x6003000d), MethodImpl(MethodImplOptions.InternalCall)]
        bool Save();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000f)]
        bool isUsedOnDB([In, Out] ref int locId);
        /// <summary>
        /// Delete shares locId handling with init and isUsedOnDB: each takes it by reference and
        /// returns a bool.
        /// </summary>
        [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall)]
        bool Delete([In, Out] ref int locId);
    }
}
