/*
 * Declares the COM dual interface through which managed code reads and writes one promotion-detail
 * record held by a COM object, and asks that object to init, Save, isUsedOnDB or Delete it. Every
 * member is an InternalCall stub, so the runtime forwards each call to the COM object and none has
 * a managed body. Each property appears as a set_/get_ pair sharing one DispId, and all setters
 * take their value by reference. The record ties together several plain int ids, discount and
 * price doubles, two kPromoPrezzo values, timestamps and a user string.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
    /// <summary>
    /// The Guid is the interface id the runtime asks the COM object for when this interface is cast
    /// to or queried. If it differs from the one the object exposes, the cast fails. Because the
    /// interface is dual and marked ComImport, early-bound calls go by vtable slot, so the
    /// declaration order of members below must not change.
    /// </summary>
    [Guid("5E02F90C-2A57-40D7-B129-9F20D7F9C875")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface _Promozioni_Dettagli
    {
        /// <summary>
        /// A getter and its setter share one DispId, and late-bound callers tell them apart by
        /// invoke kind (get or put). Every setter takes its argument by ref, so a C# caller must
        /// pass a variable, not a literal or another property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027087)]
        void set_id([In][Out] ref int p0);
        /// <summary>
        /// I4 makes the value cross as a signed 32-bit integer, so ids are limited to the Int32
        /// range.
        /// </summary>
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027087)]
        int get_id();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027086)]
        void set_idTestata([In][Out] ref int p0);
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027086)]
        int get_idTestata();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027085)]
        void set_idGruppo([In][Out] ref int p0);
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027085)]
        int get_idGruppo();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027084)]
        void set_idCategoria([In][Out] ref int p0);
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027084)]
        int get_idCategoria();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027083)]
        void set_idPietanza([In][Out] ref int p0);
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027083)]
        int get_idPietanza();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027082)]
        void set_idListino([In][Out] ref int p0);
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027082)]
        int get_idListino();
        /// <summary>
        /// ImportoSconto and PercentualeSconto are separate R8 doubles. Nothing in this interface
        /// makes them exclusive or links one to the other, so a caller can set both.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027081)]
        void set_ImportoSconto([In][Out] ref double p0);
        [return: MarshalAs(UnmanagedType.R8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027081)]
        double get_ImportoSconto();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027080)]
        void set_PercentualeSconto([In][Out] ref double p0);
        [return: MarshalAs(UnmanagedType.R8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027080)]
        double get_PercentualeSconto();
        /// <summary>
        /// DateTime has no MarshalAs here, so it crosses in the default COM DATE form: a double
        /// counting days from 30 December 1899.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027079)]
        void set_DataCreaz([In][Out] ref DateTime p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027079)]
        DateTime get_DataCreaz();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027078)]
        void set_DataAgg([In][Out] ref DateTime p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027078)]
        DateTime get_DataAgg();
        /// <summary>
        /// The string crosses as a BSTR in both directions, for the setter and the getter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027077)]
        void set_UtenteUltimoAccesso([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027077)]
        string get_UtenteUltimoAccesso();
        /// <summary>
        /// kPromoPrezzo crosses as an unsigned 32-bit value (U4), here and for
        /// idTipoPrezzoVariazione below.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027076)]
        void set_idTipoPrezzoPietanza([In][Out] ref kPromoPrezzo p0);
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027076)]
        kPromoPrezzo get_idTipoPrezzoPietanza();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027075)]
        void set_prezzoPietanza([In][Out] ref double p0);
        [return: MarshalAs(UnmanagedType.R8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027075)]
        double get_prezzoPietanza();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027074)]
        void set_idTipoPrezzoVariazione([In][Out] ref kPromoPrezzo p0);
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027074)]
        kPromoPrezzo get_idTipoPrezzoVariazione();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027073)]
        void set_PrezzoVariazione([In][Out] ref double p0);
        [return: MarshalAs(UnmanagedType.R8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027073)]
        double get_PrezzoVariazione();
        /// <summary>
        /// IdPietanzaMenu carries the lowest property DispId. Property DispIds fall by one per pair
        /// from id at the top down to here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027072)]
        void set_IdPietanzaMenu([In][Out] ref int p0);
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027072)]
        int get_IdPietanzaMenu();
        /// <summary>
        /// locId is passed by reference, so the COM side can write back into the caller's variable.
        /// The bool result has no MarshalAs, so by COM interop default it crosses as a
        /// VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809360)]
        bool init([In][Out] ref int locId);
        /// <summary>
        /// Save takes no arguments, so it can only work from values already held by the object,
        /// whether set through the setters above or by init.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809361)]
        bool Save();
        /// <summary>
        /// isUsedOnDB, like Delete below, takes the id by reference rather than reading the
        /// object's own id.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809363)]
        bool isUsedOnDB([In][Out] ref int locId);
        /// <summary>
        /// Delete also gets its id as an explicit argument and reports its outcome only through the
        /// bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809364)]
        bool Delete([In][Out] ref int locId);
    }
}
