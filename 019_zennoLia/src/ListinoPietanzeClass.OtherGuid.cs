/*
 * Wraps a COM object through extern methods: load calls, a lingua property typed by the
 * LinguaListino enum, lookups by code that return Pietanza and Variazione interfaces, and import,
 * export and font calls. Strings cross as BStr and interface results are marshaled as COM
 * interfaces. Every result therefore comes from the server, unchecked on the managed side.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ClassInterface((short) 0), TypeLibType((short) 2), Guid("D0A1395B-7559-4B96-9BE6-E2ACAFCADF04")]
    public class ListinoPietanzeClass : _ListinoPietanze, ListinoPietanze
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048001)]
        public virtual extern void loadEx();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048002)]
        public virtual extern void loadExCheckPietanzeComandeAperte();
        /// <summary>
        /// The lingua getter and setter share DispId 0x68048000. The setter passes the enum by
        /// reference as its underlying integer, so lingua_Nessuna travels as -1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048000), SpecialName]
        public virtual extern LinguaListino get_lingua();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048000), SpecialName]
        public virtual extern void set_lingua([In, Out] ref LinguaListino p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048006)]
        public virtual extern void load();
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048007)]
        public virtual extern string nomeListino([In, Out] ref int indice);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6004800a)]
        public virtual extern bool ExportListino([In, Out, MarshalAs(UnmanagedType.BStr)] ref string cartellaExport);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6004800b)]
        public virtual extern bool ImportListino([In, Out, MarshalAs(UnmanagedType.BStr)] ref string cartellaImport);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6004800c)]
        public virtual extern Pietanza GetPietanzaByCodice([In, Out, MarshalAs(UnmanagedType.BStr)] ref string codicePietanza);
        /// <summary>
        /// Unlike the other string parameters, this one is passed by value and marked In only, so
        /// the server cannot write back into the caller's variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6004800d)]
        public virtual extern bool EsisteCategoriaVariazioni([MarshalAs(UnmanagedType.BStr), In] string codice_categoria_variazioni);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6004800e)]
        public virtual extern Variazione GetVariazioneByCodice([In, Out, MarshalAs(UnmanagedType.BStr)] ref string codiceVariazione);
        /// <summary>
        /// Both arguments go by reference with In and Out, so fontName and fontSize must be
        /// variables and may hold changed values on return.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048010)]
        public virtual extern void RipristinoCompletoFontPredefinito([In, Out, MarshalAs(UnmanagedType.BStr)] ref string fontName, [In, Out] ref short fontSize);
    }
}
