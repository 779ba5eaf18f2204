/*
 * Declares the COM dual interface for one promotion-group record, exposed by a COM object and
 * reached only through runtime-forwarded InternalCall stubs. Properties are set_/get_ pairs that
 * share a DispId. Values include the group's id and idTestata, a BSTR descrizione, an int
 * Priorita, timestamps, a user string and a kTipoPromo. The same four operations as the detail
 * interface, init, Save, isUsedOnDB and Delete, follow the properties, with their own DispIds.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
    /// <summary>
    /// The IID differs from the other promotion interfaces, so one COM object's support for each
    /// interface is checked separately when it is cast.
    /// </summary>
    [Guid("A54856B5-E172-4BA0-91DC-218FB535BDB0")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface _Promozioni_Gruppi
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027079)]
        void set_id([In][Out] ref int p0);
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027079)]
        int get_id();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027078)]
        void set_idTestata([In][Out] ref int p0);
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027078)]
        int get_idTestata();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027077)]
        void set_descrizione([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027077)]
        string get_descrizione();
        /// <summary>
        /// Priorita is a plain signed 32-bit int. The interface puts no range or ordering rule on
        /// it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027076)]
        void set_Priorita([In][Out] ref int p0);
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027076)]
        int get_Priorita();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027075)]
        void set_DataCreaz([In][Out] ref DateTime p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027075)]
        DateTime get_DataCreaz();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027074)]
        void set_DataAgg([In][Out] ref DateTime p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027074)]
        DateTime get_DataAgg();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027073)]
        void set_UtenteUltimoAccesso([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027073)]
        string get_UtenteUltimoAccesso();
        /// <summary>
        /// kTipoPromo crosses as U4, an unsigned 32-bit value, in both the setter and the getter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027072)]
        void set_IdTipoPromo([In][Out] ref kTipoPromo p0);
        [return: MarshalAs(UnmanagedType.U4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027072)]
        kTipoPromo get_IdTipoPromo();
        /// <summary>
        /// init takes its id by reference, and its bool result crosses as a VARIANT_BOOL by COM
        /// interop default. The caller learns of success only from that result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809352)]
        bool init([In][Out] ref int locId);
        /// <summary>
        /// Save has no parameters and acts on the state the object already holds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809353)]
        bool Save();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809355)]
        bool isUsedOnDB([In][Out] ref int locId);
        /// <summary>
        /// isUsedOnDB and Delete each receive the id as a ref argument instead of using the
        /// object's id property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809356)]
        bool Delete([In][Out] ref int locId);
    }
}
