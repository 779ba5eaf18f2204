/*
 * Managed wrappers for two COM classes whose logic runs in a registered COM component, not in this
 * assembly. Each method is an extern runtime stub: the CLR forwards every call to the COM object,
 * marshals arguments and results, and the DispId identifies the member over IDispatch.
 * Promozioni_TestateClass exposes field accessors plus init, Save, isUsedOnDB and Delete calls
 * keyed by an int id. RicettarioClass exposes recipe loading, search, duplication and ingredient
 * counting, passing VBA Collection objects across the boundary.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using VBA;

namespace zennoLia
{
    [ComImport]
    [TypeLibType(2)]
    [Guid("13252C54-FC30-4EEA-ABAE-FB9DE5B71DB0")]
    [ClassInterface(ClassInterfaceType.None)]
    public partial class Promozioni_TestateClass : _Promozioni_Testate, Promozioni_Testate
    {
        /// <summary>
        /// The set_ and get_ stubs share DispId 1745027076, so COM treats them as the put and get
        /// halves of one property. The argument is passed by reference, so the COM side may write
        /// back into the caller's variable.
        /// </summary>
        [DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_id([In][Out] ref int p0);
        [DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern int get_id();
        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_descrizione([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// The returned BSTR is converted into a managed string when the call returns.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern string get_descrizione();
        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_DataCreaz([In][Out] ref DateTime p0);
        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern DateTime get_DataCreaz();
        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_DataAgg([In][Out] ref DateTime p0);
        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern DateTime get_DataAgg();
        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void set_UtenteUltimoAccesso([In][Out][MarshalAs(UnmanagedType.BStr)] ref string p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern string get_UtenteUltimoAccesso();
        /// <summary>
        /// locId goes by reference, and the bool comes straight from the COM implementation. Any
        /// meaning of true or false is set there.
        /// </summary>
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool init([In][Out] ref int locId);
        [DispId(1610809350)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool Save();
        [DispId(1610809352)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool isUsedOnDB([In][Out] ref int locId);
        /// <summary>
        /// Delete takes its id by reference, as isUsedOnDB does, so after the call locId may hold a
        /// value written by the callee.
        /// </summary>
        [DispId(1610809353)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool Delete([In][Out] ref int locId);
    }
}
namespace zennoLia
{
    /// <summary>
    /// The Guid on a ComImport class serves as its CLSID, so constructing RicettarioClass asks COM
    /// to create the registered object.
    /// </summary>
    [ComImport]
    [Guid("36E36079-5930-4C5C-B1CD-206B1DE8F06B")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(2)]
    public class RicettarioClass : _Ricettario, Ricettario
    {
        [DispId(1610809345)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern void loadRicette();
        /// <summary>
        /// Both the argument and the result cross as VBA Collection interface pointers. Because the
        /// argument is by ref, the callee may replace the caller's collection reference.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(1610809346)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern Collection ricercaPietanze([In][Out][MarshalAs(UnmanagedType.Interface)] ref Collection collezioneIngredienti);
        /// <summary>
        /// Both ids pass by reference, so either variable may hold a value written by the COM
        /// object when the call returns.
        /// </summary>
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern bool DuplicaRicetta([In][Out] ref int idPietanzaDaDuplicare, [In][Out] ref int idNewPietanza);
        /// <summary>
        /// The count returns as a 16-bit short, so its range is limited to -32768 through 32767.
        /// </summary>
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        public virtual extern short getNrIngredientiAssociatiAPietanza([In][Out] ref int locIdPietanza);
    }
}
