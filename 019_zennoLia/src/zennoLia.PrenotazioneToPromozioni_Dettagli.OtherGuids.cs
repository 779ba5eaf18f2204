/*
 * Declares early-bound COM interfaces through which managed code calls the reservation, pre-order,
 * printer and promotion objects of a COM component. None has a managed body: the runtime forwards
 * every call to the COM object behind the interface. Properties appear as paired get_/set_ methods
 * that share one DispId, so callers call these methods directly instead of using C# property
 * syntax. Nearly every argument is an [In, Out] ref, so callers must pass variables, and the
 * callee may write new values back into them. Member order matters, because the runtime maps each
 * member to a vtable slot by its position.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid must match the interface id that the COM component exposes. When a COM object is
    /// cast to this type, the runtime asks for the interface by this id, so a mismatch makes the
    /// cast throw InvalidCastException.
    /// </summary>
    [Guid("99063806-00EC-494E-AD86-FAA49F7D0AB9"), TypeLibType(4304), ComImport, ComConversionLoss]
    public interface _Prenotazione
    {
        /// <summary>
        /// set_id and get_id share DispId 0x6800000c, which marks them as the put and get halves of
        /// one COM property. Here the setter comes before the getter, but get_cliente comes before
        /// set_cliente below. Keep both orders as written, because slot positions follow
        /// declaration order.
        /// </summary>
        [DispId(0x6800000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_id([In, Out] ref int p0);
        [DispId(0x6800000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        int get_id();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68000009), SpecialName]
        void set_dataPrenotazione([In, Out] ref DateTime p0);
        [DispId(0x68000009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        DateTime get_dataPrenotazione();
        [DispId(0x68000007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_tempoNotifica([In, Out] ref double p0);
        [DispId(0x68000007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        double get_tempoNotifica();
        [DispId(0x6004000e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void nuovaPrenotazione([In, Out] ref int Tavolo);
        [DispId(0x6004000f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void eliminaPrenotazione();
        [DispId(0x68000006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_cliente();
        [SpecialName, DispId(0x68000006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_cliente([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68000005)]
        int get_coperti();
        [SpecialName, DispId(0x68000005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_coperti([In, Out] ref int p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68000004)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_notePrenotazione();
        [DispId(0x68000004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_notePrenotazione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68000003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        int get_Tavolo();
        [DispId(0x68000003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_Tavolo([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68000002), SpecialName]
        void set_Sala([In, Out] ref int p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68000002)]
        int get_Sala();
        /// <summary>
        /// Room, table, date and reservation id are passed explicitly rather than read from this
        /// object's setters. The bool result crosses as VARIANT_BOOL. Because every argument is
        /// [In, Out], pass copies if the original values must survive the call.
        /// </summary>
        [DispId(0x60040011), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool checkEsistenzaAltrePrenotazioni([In, Out] ref int idPrenotazione, [In, Out] ref int idSala, [In, Out] ref int idTavolo, [In, Out] ref DateTime data);
    }

    /// <summary>
    /// Pre-order operations are keyed only by a room id and a table id passed per call. This
    /// interface has no properties, so no state is needed before calling.
    /// </summary>
    [Guid("73E76D2B-ECEF-4093-9827-7D257684355B"), TypeLibType(4304), ComImport]
    public interface _Preorder
    {
        [DispId(0x60040000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool EliminaPreordine([In, Out] ref int idSala, [In, Out] ref int idTavolo);
        [DispId(0x60040001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CreaComandaFromPreordineBy([In, Out] ref int idSalaPreordine, [In, Out] ref int idTavoloPreordine, [In, Out] ref int returnIdComanda);
    }

    /// <summary>
    /// The TypeLibType value 0x10d0 is the same number as the 4304 used on the other interfaces,
    /// written in hex.
    /// </summary>
    [ComImport, ComConversionLoss, Guid("4CFD181E-7BDA-4959-95AE-7F2FCDA67F77"), TypeLibType(0x10d0)]
    public interface _PrinterDevice
    {
        [DispId(0x68000008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_name([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        [DispId(0x68000008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_name();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68000007), SpecialName]
        void set_Index([In, Out] ref int p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68000007)]
        int get_Index();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6004000a)]
        int creaStampante();
        [DispId(0x6004000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool eliminaStampante();
    }

    [TypeLibType(0x10d0), Guid("7AECD4CE-C7EE-488E-9612-91685488B983"), ComImport]
    public interface _Promozioni
    {
        [DispId(0x60040000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool CaricaPromozioni();
    }

    /// <summary>
    /// Holds one promotion's validity rules: a date range, a time range, per-weekday flags and
    /// audit fields. It also has the same init/Save/isUsedOnDB/Delete methods as
    /// _Promozioni_Dettagli.
    /// </summary>
    [TypeLibType(0x10d0), Guid("22424C22-3C81-4C38-82CA-04ABF64E6415"), ComImport]
    public interface _Promozioni_Caratteristiche
    {
        [DispId(0x68000009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_id([In, Out] ref int p0);
        [DispId(0x68000009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        int get_id();
        [DispId(0x68000008), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_idTestata([In, Out] ref int p0);
        [DispId(0x68000008), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int get_idTestata();
        [DispId(0x68000007), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_idMagazzino([In, Out] ref int p0);
        [DispId(0x68000007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        int get_idMagazzino();
        [DispId(0x68000006), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_ValidaDal([In, Out] ref DateTime p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68000006)]
        DateTime get_ValidaDal();
        [SpecialName, DispId(0x68000005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_ValidaAl([In, Out] ref DateTime p0);
        [DispId(0x68000005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        DateTime get_ValidaAl();
        [DispId(0x68000004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_ValidaDalle([In, Out] ref DateTime p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68000004)]
        DateTime get_ValidaDalle();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68000003)]
        void set_ValidaAlle([In, Out] ref DateTime p0);
        [DispId(0x68000003), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        DateTime get_ValidaAlle();
        /// <summary>
        /// The VARIANT result is converted by the runtime into whatever managed type matches its
        /// variant type, so callers must inspect or cast the object. weekDayNumber is a 16-bit
        /// short, and isAttiva crosses as VARIANT_BOOL.
        /// </summary>
        [DispId(0x6004000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object SetValidaNelGiorno([In, Out] ref short weekDayNumber, [In, Out] ref bool isAttiva);
        /// <summary>
        /// Reads back the flag for one weekday, using the same short day number that
        /// SetValidaNelGiorno takes.
        /// </summary>
        [DispId(0x6004000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetValidaNelGiorno([In, Out] ref short weekDayNumber);
        [SpecialName, DispId(0x68000002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_DataCreaz([In, Out] ref DateTime p0);
        [SpecialName, DispId(0x68000002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        DateTime get_DataCreaz();
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68000001)]
        void set_DataAgg([In, Out] ref DateTime p0);
        [SpecialName, DispId(0x68000001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        DateTime get_DataAgg();
        [DispId(0x68000000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_UtenteUltimoAccesso([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68000000)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_UtenteUltimoAccesso();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6004000c)]
        bool init([In, Out] ref int locId);
        [DispId(0x6004000d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool Save();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6004000f)]
        bool isUsedOnDB([In, Out] ref int locId);
        [DispId(0x60040010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool Delete([In, Out] ref int locId);
    }

    /// <summary>
    /// Has the same audit fields and init/Save/isUsedOnDB/Delete shape as
    /// _Promozioni_Caratteristiche, but the two are not interchangeable. A cast succeeds only if
    /// the COM object answers this interface's Guid, and same-named members here have different
    /// DispIds.
    /// </summary>
    [Guid("C6DF5119-0969-418B-A511-A68B26CDA4FA"), TypeLibType(4304), ComImport]
    public interface _Promozioni_Dettagli
    {
        [DispId(0x68000008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_id([In, Out] ref int p0);
        [DispId(0x68000008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        int get_id();
        [DispId(0x68000007), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_idTestata([In, Out] ref int p0);
        [DispId(0x68000007), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int get_idTestata();
        [DispId(0x68000006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_idGruppo([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68000006)]
        int get_idGruppo();
        [DispId(0x68000005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_idCategoria([In, Out] ref int p0);
        [DispId(0x68000005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        int get_idCategoria();
        [DispId(0x68000004), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_idListino([In, Out] ref int p0);
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68000004)]
        int get_idListino();
        [DispId(0x68000003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        void set_ImportoSconto([In, Out] ref double p0);
        [DispId(0x68000003), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        double get_ImportoSconto();
        [DispId(0x68000002), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_DataCreaz([In, Out] ref DateTime p0);
        [DispId(0x68000002), SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        DateTime get_DataCreaz();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName, DispId(0x68000001)]
        void set_DataAgg([In, Out] ref DateTime p0);
        [SpecialName, DispId(0x68000001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        DateTime get_DataAgg();
        [SpecialName, MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68000000)]
        void set_UtenteUltimoAccesso([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68000000), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_UtenteUltimoAccesso();
        [DispId(0x60040009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool init([In, Out] ref int locId);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6004000a)]
        bool Save();
        [DispId(0x6004000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool isUsedOnDB([In, Out] ref int locId);
        [DispId(0x6004000d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool Delete([In, Out] ref int locId);
    }
}
