/*
 * Wraps one COM object through extern InternalCall methods, which the runtime forwards to the
 * native server by dispatch id. Properties appear as get_/set_ pairs that share one DispId. The
 * remaining methods, Carica, Clear, Salva and Elimina, pass plain values straight through, with no
 * managed logic in between.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType((short) 2), Guid("38F43C0B-4268-4EB6-82B3-8BC05DA511F4"), ClassInterface((short) 0)]
    public partial class KM_MonitorClass : _KM_Monitor, KM_Monitor
    {
        /// <summary>
        /// idMonitor is passed by reference with In and Out, so the server may write a value back
        /// into the caller's variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048007)]
        public virtual extern bool Carica([In, Out] ref int idMonitor);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048003), SpecialName]
        public virtual extern string get_descrizione();
        /// <summary>
        /// Setters take their value by ref, so callers must pass a variable rather than a literal.
        /// BStr marshaling converts the managed string to a COM string on the way in and back on
        /// the way out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048003), SpecialName]
        public virtual extern void set_descrizione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048002), SpecialName]
        public virtual extern int get_maxSize();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048002), SpecialName]
        public virtual extern void set_maxSize([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048001), SpecialName]
        public virtual extern int get_idDestMonitor();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048001), SpecialName]
        public virtual extern void set_idDestMonitor([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048000), SpecialName]
        public virtual extern bool get_IsAlimentaECO();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048000), SpecialName]
        public virtual extern void set_IsAlimentaECO([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048009)]
        public virtual extern void Clear();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6004800a)]
        public virtual extern bool Salva();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6004800b)]
        public virtual extern bool Elimina();
    }
}
