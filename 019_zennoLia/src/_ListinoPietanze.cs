/*
 * Declares a dual COM interface for an existing COM class. It has several parameterless load
 * calls, a lingua property typed LinguaListino, a name lookup by index, export and import given a
 * folder string, lookups by code that return Pietanza and Variazione interface pointers, and a
 * font reset that takes a name and a size. All string arguments are marshaled as BStr, and most
 * are passed by reference, so the callee can write back into them.
 */
namespace zennoLia {
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Runtime.CompilerServices;
    
    
    [ComImportAttribute()]
    [GuidAttribute("1894D919-758F-4FAD-A05C-D070499E3785")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [TypeLibTypeAttribute(((short)(4304)))]
    public interface _ListinoPietanze {

        [DispId(1610809345)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void loadEx();

        [DispId(1610809346)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void loadExCheckPietanzeComandeAperte();

        [DispId(1745027072)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        LinguaListino get_lingua();

        [DispId(1745027072)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_lingua([In()] [Out()] ref LinguaListino p0);

        [DispId(1610809350)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void load();

        [DispId(1610809351)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string nomeListino([In()] [Out()] ref int indice);

        [DispId(1610809354)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool ExportListino([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string cartellaExport);

        [DispId(1610809355)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool ImportListino([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string cartellaImport);

        /// <summary>
        /// The result is marshaled as a COM interface pointer, which the runtime wraps so that
        /// calls on the returned Pietanza reach the COM object.
        /// </summary>
        [DispId(1610809356)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Pietanza GetPietanzaByCodice([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string codicePietanza);

        /// <summary>
        /// Unlike the other string arguments, the code is passed [In] by value, so this call never
        /// changes the caller's string.
        /// </summary>
        [DispId(1610809357)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool EsisteCategoriaVariazioni([In()] [MarshalAs(UnmanagedType.BStr)] string codice_categoria_variazioni);

        [DispId(1610809358)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Variazione GetVariazioneByCodice([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string codiceVariazione);

        /// <summary>
        /// fontSize is a 16-bit short passed by reference, so callers must declare a short
        /// variable, not an int.
        /// </summary>
        [DispId(1610809360)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void RipristinoCompletoFontPredefinito([In()] [Out()] [MarshalAs(UnmanagedType.BStr)] ref string fontName, [In()] [Out()] ref short fontSize);
    }
}
