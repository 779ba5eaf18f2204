/*
 * Declares the COM dual interface for a promotion header record, the simplest of the three
 * promotion interfaces. It has set_/get_ pairs for id, descrizione, DataCreaz, DataAgg and
 * UtenteUltimoAccesso, followed by init, Save, isUsedOnDB and Delete. Every member is an
 * InternalCall stub that the runtime forwards to the COM object. Unlike the group and detail
 * interfaces, it has no idTestata or other link ids.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
    [Guid("DD6E9FB2-9BF3-4ACF-9093-FEA9E994FD27")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface _Promozioni_Testate
    {
        /// <summary>
        /// The attribute order varies from member to member here. That has no effect, since only
        /// the DispId values and the member order matter.
        /// </summary>
        [DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_id([In][Out] ref int p0);
        [DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.I4)]
        int get_id();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027075)]
        void set_descrizione([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(1745027075)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        string get_descrizione();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027074)]
        void set_DataCreaz([In][Out] ref DateTime p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027074)]
        DateTime get_DataCreaz();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027073)]
        void set_DataAgg([In][Out] ref DateTime p0);
        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        DateTime get_DataAgg();
        /// <summary>
        /// UtenteUltimoAccesso crosses as a BSTR both ways.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1745027072)]
        void set_UtenteUltimoAccesso([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1745027072)]
        string get_UtenteUltimoAccesso();
        /// <summary>
        /// init, isUsedOnDB and Delete take locId by ref, so callers must pass a variable. All four
        /// operations return a bool that crosses as a VARIANT_BOOL by COM interop default.
        /// </summary>
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool init([In][Out] ref int locId);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809350)]
        bool Save();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809352)]
        bool isUsedOnDB([In][Out] ref int locId);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809353)]
        bool Delete([In][Out] ref int locId);
    }
}
