/*
 * Exposes a COM object of the same shape as the monitor wrapper: a Carica call that takes an id by
 * reference, a group of integer properties, and Clear, Salva and Elimina. Every member is extern,
 * so all behaviour lives in the COM server, and the runtime only marshals arguments and results.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterface((short)0) is ClassInterfaceType.None, so no class interface is generated and
    /// callers reach the members through the two implemented interfaces. TypeLibType((short)2) is
    /// the FCanCreate flag.
    /// </summary>
    [ComImport, Guid("8262E1F2-BD74-4AB9-9E92-A89F5705A8FD"), ClassInterface((short) 0), TypeLibType((short) 2)]
    public class KM_RegolaMonitorClass : _KM_RegolaMonitor, KM_RegolaMonitor
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048009)]
        public virtual extern bool Carica([In, Out] ref int idRegola);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048006), SpecialName]
        public virtual extern int get_idMonitor();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048006), SpecialName]
        public virtual extern void set_idMonitor([In, Out] ref int p0);
        /// <summary>
        /// idCDP through idCDP4 are five separate int properties, with DispIds counting down from
        /// 0x68048005 to 0x68048001. Each getter shares its id with its setter, which marks the
        /// pair as the read and write halves of the same property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048005), SpecialName]
        public virtual extern int get_idCDP();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048005), SpecialName]
        public virtual extern void set_idCDP([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048004), SpecialName]
        public virtual extern int get_idCDP1();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048004), SpecialName]
        public virtual extern void set_idCDP1([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048003), SpecialName]
        public virtual extern int get_idCDP2();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048003), SpecialName]
        public virtual extern void set_idCDP2([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048002), SpecialName]
        public virtual extern int get_idCDP3();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048002), SpecialName]
        public virtual extern void set_idCDP3([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048001), SpecialName]
        public virtual extern int get_idCDP4();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048001), SpecialName]
        public virtual extern void set_idCDP4([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6004800b)]
        public virtual extern void Clear();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6004800c)]
        public virtual extern bool Salva();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6004800d)]
        public virtual extern bool Elimina();
    }
}
