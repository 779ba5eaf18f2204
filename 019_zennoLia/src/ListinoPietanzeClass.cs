/*
 * Exposes a creatable COM object that loads its data in three ways, exports and imports through a
 * folder path, and looks items up by code. The lingua property, typed as LinguaListino, is a
 * get_/set_ pair sharing one DispId. Every call is forwarded to the COM object, and most arguments
 * go by ref, so callers pass variables.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None), Guid("00234397-D5CC-4E35-9F3A-8D742F1481E9")]
    public partial class ListinoPietanzeClass : _ListinoPietanze, ListinoPietanze
    {
        [DispId(0x60030006), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void load();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030001)]
        public virtual extern void loadEx();
        [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void loadExCheckPietanzeComandeAperte();
        /// <summary>
        /// Both the font name and the size go by ref, in and out, so the COM side may write back
        /// into the caller's variables.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030010)]
        public virtual extern void RipristinoCompletoFontPredefinito([MarshalAs(UnmanagedType.BStr), In, Out] ref string fontName, [In, Out] ref short fontSize);
        /// <summary>
        /// This is the only string here passed by value and in one direction; the others go by ref.
        /// </summary>
        [DispId(0x6003000d), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool EsisteCategoriaVariazioni([MarshalAs(UnmanagedType.BStr), In] string codice_categoria_variazioni);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000a)]
        public virtual extern bool ExportListino([MarshalAs(UnmanagedType.BStr), Out, In] ref string cartellaExport);
        [DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool ImportListino([MarshalAs(UnmanagedType.BStr), In, Out] ref string cartellaImport);
        /// <summary>
        /// Besides the values 0 to 4, this can return lingua_Nessuna, which is -1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030000)]
        public virtual extern LinguaListino get_lingua();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030000)]
        public virtual extern void set_lingua([In, Out] ref LinguaListino p0);
        /// <summary>
        /// The result is marshaled as a COM interface pointer and wrapped as Pietanza, and the code
        /// is passed by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000c)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Pietanza GetPietanzaByCodice([In, Out, MarshalAs(UnmanagedType.BStr)] ref string codicePietanza);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6003000e), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern Variazione GetVariazioneByCodice([In, Out, MarshalAs(UnmanagedType.BStr)] ref string codiceVariazione);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030007)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string nomeListino([Out, In] ref int indice);
    }
}
