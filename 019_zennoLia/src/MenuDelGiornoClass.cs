namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType((short) 2), Guid("AB8BE83D-8548-49CA-B19A-10A6721D781A"), ClassInterface((short) 0)]
    public partial class MenuDelGiornoClass : _MenuDelGiorno, MenuDelGiorno
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6804800a), SpecialName]
        public virtual extern int get_IdMenu();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6804800a), SpecialName]
        public virtual extern void set_IdMenu([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6004800f)]
        public virtual extern bool DisattivaMenu();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048010)]
        public virtual extern bool EliminaMenu();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048011)]
        public virtual extern double PrezzoPietanzaMenu([In, Out] ref int locIdPietanza);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60048012)]
        public virtual extern formatiPietanza FormatoPietanzaMenu([In, Out] ref int locIdPietanza);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048008), SpecialName]
        public virtual extern kTipoAperturaMenu get_tipoMenu();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048008), SpecialName]
        public virtual extern void set_tipoMenu([In, Out] ref kTipoAperturaMenu p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048007), SpecialName]
        public virtual extern bool get_isUsaPrezziMenu();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048007), SpecialName]
        public virtual extern void set_isUsaPrezziMenu([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048006), SpecialName]
        public virtual extern bool get_isAttivoControllo();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048006), SpecialName]
        public virtual extern void set_isAttivoControllo([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048005), SpecialName]
        public virtual extern bool get_isApplicaPrezzoVariazioneAggiunta();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048005), SpecialName]
        public virtual extern void set_isApplicaPrezzoVariazioneAggiunta([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048004), SpecialName]
        public virtual extern bool get_isApplicaPrezzoVariazioneDiminuzione();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048004), SpecialName]
        public virtual extern void set_isApplicaPrezzoVariazioneDiminuzione([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048003), SpecialName]
        public virtual extern bool get_isUsaComposizioni();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048003), SpecialName]
        public virtual extern void set_isUsaComposizioni([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048002), SpecialName]
        public virtual extern bool get_isUsaFormati();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048002), SpecialName]
        public virtual extern void set_isUsaFormati([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048001), SpecialName]
        public virtual extern kTipoGestioneMenu get_TipoGestioneMenu();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048001), SpecialName]
        public virtual extern void set_TipoGestioneMenu([In, Out] ref kTipoGestioneMenu p0);
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048000), SpecialName]
        public virtual extern string get_TipoInserimentoPrezzi();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68048000), SpecialName]
        public virtual extern void set_TipoInserimentoPrezzi([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
    }
}
