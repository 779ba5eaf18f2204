/*
 * Exposes a creatable COM object for a fixed menu, with aliquotaIva, importo, descrizione and id
 * as get_/set_ pairs that share a DispId. It adds calls to create and delete the menu and to set a
 * description per language index, all forwarded to the COM object.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("A298A0A6-EB81-4F7E-84CD-65584DDAA3B9"), ClassInterface(ClassInterfaceType.None), ComImport]
    public partial class MenuFissoClass : _MenuFisso, MenuFisso
    {
        /// <summary>
        /// Here setters come before getters, but the shared DispId, not the order in the class,
        /// ties each pair together.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030000)]
        public virtual extern void set_aliquotaIva([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030000)]
        public virtual extern double get_aliquotaIva();
        [DispId(0x68030001), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern double get_importo();
        [DispId(0x68030001), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_importo([In, Out] ref double p0);
        [DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_descrizione();
        [DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_descrizione([MarshalAs(UnmanagedType.BStr), In, Out] ref string p0);
        /// <summary>
        /// Returns an int, unlike eliminaMenuFisso, which returns a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030005)]
        public virtual extern int creaMenuFisso();
        [DispId(0x60030006), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool eliminaMenuFisso();
        /// <summary>
        /// The index is a short and both arguments go by ref, so callers must pass variables.
        /// </summary>
        [DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void setDescrizioneLingua([In, Out] ref short Index, [Out, In, MarshalAs(UnmanagedType.BStr)] ref string descrizione);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030003)]
        public virtual extern void set_id([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030003)]
        public virtual extern int get_id();
    }
}
