/*
 * Exposes a creatable COM object that holds one menu's settings: an int id, two enum-typed modes,
 * a string setting and several bool switches, each a get_/set_ pair sharing a DispId. Three
 * methods act on the menu or return a price for a dish id. Every member is forwarded to the COM
 * object, and setters take their value by ref, so callers must pass a variable.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("9D8EB31A-363F-48D4-B11A-01F52E5BB01F"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class MenuDelGiornoClass : _MenuDelGiorno, MenuDelGiorno
    {
        /// <summary>
        /// DisattivaMenu and EliminaMenu take no arguments and report their outcome as a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000f)]
        public virtual extern bool DisattivaMenu();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030010)]
        public virtual extern bool EliminaMenu();
        /// <summary>
        /// Returns a double for the dish id passed by ref; because it is a floating value, sums of
        /// prices can carry rounding error, so compare them with a tolerance.
        /// </summary>
        [DispId(0x60030011), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern double PrezzoPietanzaMenu([Out, In] ref int locIdPietanza);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030001)]
        public virtual extern kTipoGestioneMenu get_TipoGestioneMenu();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030001)]
        public virtual extern void set_TipoGestioneMenu([In, Out] ref kTipoGestioneMenu p0);
        /// <summary>
        /// This is the only string property here, and its value is marshaled as a BSTR in both
        /// directions.
        /// </summary>
        [DispId(0x68030000), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_TipoInserimentoPrezzi();
        [DispId(0x68030000), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_TipoInserimentoPrezzi([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        /// <summary>
        /// The bool properties use default COM interop marshaling, which is VARIANT_BOOL, so true
        /// crosses the boundary as -1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030005)]
        public virtual extern bool get_isApplicaPrezzoVariazioneAggiunta();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030005)]
        public virtual extern void set_isApplicaPrezzoVariazioneAggiunta([In, Out] ref bool p0);
        [DispId(0x68030004), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool get_isApplicaPrezzoVariazioneDiminuzione();
        [DispId(0x68030004), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_isApplicaPrezzoVariazioneDiminuzione([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030006)]
        public virtual extern bool get_isAttivoControllo();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030006)]
        public virtual extern void set_isAttivoControllo([In, Out] ref bool p0);
        /// <summary>
        /// This property is typed by kTipoAperturaMenu, which is distinct from the
        /// kTipoGestioneMenu used by TipoGestioneMenu.
        /// </summary>
        [DispId(0x68030008), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern kTipoAperturaMenu get_tipoMenu();
        [DispId(0x68030008), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_tipoMenu([In, Out] ref kTipoAperturaMenu p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030007)]
        public virtual extern bool get_isUsaPrezziMenu();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030007)]
        public virtual extern void set_isUsaPrezziMenu([In, Out] ref bool p0);
        [DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool get_isUsaComposizioni();
        [DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_isUsaComposizioni([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030002)]
        public virtual extern bool get_isUsaFormati();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68030002)]
        public virtual extern void set_isUsaFormati([In, Out] ref bool p0);
        /// <summary>
        /// Getter and setter share 0x6803000a; giving them different DispIds would split them into
        /// separate members for late-bound callers.
        /// </summary>
        [DispId(0x6803000a), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_IdMenu();
        [DispId(0x6803000a), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_IdMenu([In, Out] ref int p0);
    }
}
