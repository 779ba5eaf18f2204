/*
 * Wraps a COM object whose extern members are an id property, descrizione, importo and aliquotaIva
 * properties, a per-index description setter, and the calls creaMenuFisso and eliminaMenuFisso.
 * Getters and setters are declared apart but pair up by shared DispId: 0x68048003 for id,
 * 0x68048002 for descrizione, 0x68048001 for importo and 0x68048000 for aliquotaIva.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType((short) 2), ClassInterface((short) 0), Guid("B9525D11-9D01-48C8-9824-B12035E00D75")]
    public class MenuFissoClass : _MenuFisso, MenuFisso
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048003), SpecialName]
        public virtual extern void set_id([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048003), SpecialName]
        public virtual extern int get_id();
        /// <summary>
        /// The short Index and the description both go by reference with In and Out, so the caller
        /// supplies variables that the server may overwrite.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048004)]
        public virtual extern void setDescrizioneLingua([In, Out] ref short Index, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string descrizione);
        /// <summary>
        /// The server's int result is returned with no managed check, so callers must interpret it
        /// themselves.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048005)]
        public virtual extern int creaMenuFisso();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048006)]
        public virtual extern bool eliminaMenuFisso();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048002), SpecialName]
        public virtual extern void set_descrizione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048001), SpecialName]
        public virtual extern void set_importo([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048000), SpecialName]
        public virtual extern void set_aliquotaIva([In, Out] ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048000), SpecialName]
        public virtual extern double get_aliquotaIva();
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048002), SpecialName]
        public virtual extern string get_descrizione();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048001), SpecialName]
        public virtual extern double get_importo();
    }
}
