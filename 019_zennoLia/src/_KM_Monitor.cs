/*
 * Declares a dual COM interface for an existing COM class: property pairs for descrizione,
 * maxSize, idDestMonitor and IsAlimentaECO, plus the Carica, Clear, Salva and Elimina calls.
 * Early-bound calls reach members through the vtable in declaration order, and late-bound ones by
 * DispId, so reordering or inserting members breaks early-bound callers.
 */
namespace zennoLia {
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Runtime.CompilerServices;
    
    
    [ComImportAttribute()]
    [GuidAttribute("8D51FA55-7897-4F82-9D13-94761211196A")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(((short)(4304)))]
    public interface _KM_Monitor {

        /// <summary>
        /// idMonitor is passed [In, Out] by reference, so the COM side may write back to the
        /// caller's variable; the bool is the call's result.
        /// </summary>
        [DispId(1610809351)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool Carica([In()] [Out()] ref int idMonitor);

        [DispId(1745027075)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_descrizione();

        [DispId(1745027075)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_descrizione([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string p0);

        [DispId(1745027074)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        int get_maxSize();

        [DispId(1745027074)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_maxSize([In()] [Out()] ref int p0);

        [DispId(1745027073)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        int get_idDestMonitor();

        [DispId(1745027073)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_idDestMonitor([In()] [Out()] ref int p0);

        [DispId(1745027072)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool get_IsAlimentaECO();

        /// <summary>
        /// Setters take their value by reference, so callers need a variable to hold the value.
        /// </summary>
        [DispId(1745027072)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_IsAlimentaECO([In()] [Out()] ref bool p0);

        [DispId(1610809353)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void Clear();

        [DispId(1610809354)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool Salva();

        [DispId(1610809355)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool Elimina();
    }
}
