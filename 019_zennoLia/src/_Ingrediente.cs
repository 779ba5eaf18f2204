/*
 * Declares a dual COM interface over an existing COM class: one call that takes two ints by
 * reference, plus three properties exposed as get_/set_ method pairs. Calls have no managed bodies
 * and go straight to the COM object, and because PreserveSig is not set, failing HRESULTs are
 * raised as exceptions.
 */
namespace zennoLia {
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Runtime.CompilerServices;
    
    
    [ComImportAttribute()]
    [GuidAttribute("7524D875-6A85-44F7-89F2-870D9D6B5CF0")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(((short)(4304)))]
    public interface _Ingrediente {

        [DispId(1610809347)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void accodaPietanza([In()] [Out()] ref int idPietanza, [In()] [Out()] ref int idCategoria);

        /// <summary>
        /// A getter and its setter share one DispId, so late-bound callers see them as a single
        /// property; each pair's ids must stay identical.
        /// </summary>
        [DispId(1745027074)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_descrizione([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        [DispId(1745027074)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_descrizione();

        [DispId(1745027073)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_DescrizioneBreve([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        [DispId(1745027073)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_DescrizioneBreve();

        [DispId(1745027072)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_idIngrediente([In()] [Out()] ref int p0);

        [DispId(1745027072)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        int get_idIngrediente();
    }
}
