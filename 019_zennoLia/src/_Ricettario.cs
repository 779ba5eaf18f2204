/*
 * Declares a COM dual interface for recipe operations, with no properties. It loads recipes,
 * searches dishes by an ingredient collection, duplicates a recipe and counts ingredients for a
 * dish.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace zennoLia
{
    [Guid("C8CF330C-A38A-432F-AC63-AD8CB9CF168C")]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface _Ricettario
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809345)]
        void loadRicette();
        /// <summary>
        /// Both the argument and the result are VBA.Collection interfaces, and the argument is
        /// passed by reference.
        /// </summary>
        [DispId(1610809346)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        VBA.Collection ricercaPietanze([In][Out][MarshalAs(UnmanagedType.Interface)] ref VBA.Collection collezioneIngredienti);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809347)]
        bool DuplicaRicetta([In][Out] ref int idPietanzaDaDuplicare, [In][Out] ref int idNewPietanza);
        /// <summary>
        /// The count crosses as I2, a signed 16-bit value, so it cannot exceed 32767.
        /// </summary>
        [return: MarshalAs(UnmanagedType.I2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809348)]
        short getNrIngredientiAssociatiAPietanza([In][Out] ref int locIdPietanza);
    }
}
