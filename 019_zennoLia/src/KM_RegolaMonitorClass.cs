/*
 * Binds a creatable COM object to .NET, where the runtime forwards every extern member to the COM
 * object and new creates that object through the class Guid. Five integer properties are exposed
 * as get_/set_ pairs, and each pair shares one DispId, which is how COM pairs a property's read
 * and write. ClassInterfaceType.None means no extra class interface is made, so callers reach the
 * object through the two interfaces it implements.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("784AFF0D-F447-4466-8DA1-9C3DAF605DE5"), ClassInterface(ClassInterfaceType.None)]
    public partial class KM_RegolaMonitorClass : _KM_RegolaMonitor, KM_RegolaMonitor
    {
        /// <summary>
        /// idRegola is passed by reference in both directions, so the COM side may change the
        /// caller's variable, and the outcome comes back as a bool.
        /// </summary>
        [DispId(0x60030009), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool Carica([Out, In] ref int idRegola);
        [DispId(0x68030006), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_idMonitor();
        /// <summary>
        /// Setters take their value by ref, so callers must pass a variable rather than a literal
        /// or a property.
        /// </summary>
        [DispId(0x68030006), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_idMonitor([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030005)]
        public virtual extern int get_idCDP();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030005)]
        public virtual extern void set_idCDP([In, Out] ref int p0);
        [DispId(0x68030004), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_idCDP1();
        [DispId(0x68030004), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_idCDP1([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030003)]
        public virtual extern int get_idCDP2();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030003)]
        public virtual extern void set_idCDP2([In, Out] ref int p0);
        [DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_idCDP3();
        [DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_idCDP3([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030001)]
        public virtual extern int get_idCDP4();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030001)]
        public virtual extern void set_idCDP4([In, Out] ref int p0);
        /// <summary>
        /// Clear returns nothing, while Elimina and Salva report a bool.
        /// </summary>
        [DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Clear();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000d)]
        public virtual extern bool Elimina();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000c)]
        public virtual extern bool Salva();
    }
}
