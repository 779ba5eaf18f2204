/*
 * Exposes three COM coclasses to .NET, so managed code can create them and call their native
 * implementations. Each method is an extern stub: the runtime forwards the call to the COM object,
 * so no logic runs here and behaviour depends on the registered server. Properties appear as
 * get_/set_ pairs sharing one DispId. Most parameters travel by reference in both directions, so
 * callers must pass variables and read back any values the server writes.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("4356C5D8-7A24-4CBA-BCE2-884AA6981806"), TypeLibType((short) 2), ComConversionLoss, ClassInterface((short) 0)]
    public partial class categoriaVariazioniClass : _categoriaVariazioni, categoriaVariazioni
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000d)]
        public virtual extern void load([In, Out] ref int id);

        /// <summary>
        /// Every argument is in/out, so the server can overwrite any of them. The last one is
        /// marshaled as a SAFEARRAY of user-defined records of type descrizioneElemento, so the
        /// Array passed in and handed back must hold that struct type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000b)]
        public virtual extern void loadEx_1([In, Out] ref int id, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LDdescrizione, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LDDescrizionePulsante, [In, Out] ref int LDColoreTesto, [In, Out] ref int LDColorePulsante, [In, Out] ref short LDFiltroPietanza, [In, Out, MarshalAs(UnmanagedType.SafeArray, SafeArraySubType = VarEnum.VT_RECORD, SafeArrayUserDefinedSubType = typeof(descrizioneElemento))] ref Array LDVettoreDescrizioni);

        /// <summary>
        /// This getter and the setter below share DispId 0x68030002 as the get and put halves of
        /// one dispatch property. The same pairing holds for id, idIcon, FontUser, idIcona and
        /// lingua.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030002)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_descrizione();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030002)]
        public virtual extern void set_descrizione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string RHS);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030004)]
        public virtual extern int get_id();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030004)]
        public virtual extern void set_id([In, Out] ref int RHS);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000e)]
        public virtual extern bool eliminaCategoriaVariazioni();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000f)]
        public virtual extern int creaCategoriaVariazioni();

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030003)]
        public virtual extern int get_idIcon();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030003)]
        public virtual extern void set_idIcon([In, Out] ref int RHS);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030010)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern VBA.Collection filtraVariazioni_IngredientiPietanza([In, Out, MarshalAs(UnmanagedType.Interface)] ref Pietanza pietanzaFiltro);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030000)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern stdole.StdFont get_FontUser();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030000)]
        public virtual extern void set_FontUser([In, Out, MarshalAs(UnmanagedType.Interface)] ref stdole.StdFont RHS);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030005)]
        public virtual extern int get_idIcona();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x68030005)]
        public virtual extern void set_idIcona([In, Out] ref int RHS);

        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000a)]
        public virtual extern LinguaListino get_lingua();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x6803000a)]
        public virtual extern void set_lingua([In, Out] ref LinguaListino RHS);
    }

    [ComImport, Guid("A9356CCD-D6BF-4B7C-92EB-CDAEFF547CAC"), ClassInterface((short) 0), TypeLibType((short) 2)]
    public class centriProduzioneClass : _centriProduzione, centriProduzione
    {
        /// <summary>
        /// Both accessors are runtime-implemented and forward to the COM object's collection
        /// property.
        /// </summary>
        public virtual extern VBA.Collection centriProduzione { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)]
        public virtual extern void load();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)]
        public virtual extern bool TotaleConsegneInCarico([In, Out] ref DateTime oraTarget, [In, Out] ref int retTotConsegne_RitCli, [In, Out] ref int retTotConsegne_ConsDom, [In, Out] ref int retTotConsegne_Banco);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)]
        public virtual extern int MaxConsegnePossibili_TuttiCDPAsporto();
    }

    [ComImport, TypeLibType((short) 2), Guid("707B2FE4-DAF0-4CC1-89F4-F577DC6C4DBF"), ClassInterface((short) 0)]
    public class comandeSospesePDAClass : _comandeSospesePDA, comandeSospesePDA
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ADODB.Recordset recuperaComandeContiSospesiPDA();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030001)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string Sala_origineConto([In, Out] ref int idConto);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string Tavolo_origineConto([In, Out] ref int idConto);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030003)]
        public virtual extern int numeroComandeSospeseTavolo([In, Out] ref int idTavolo);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)]
        public virtual extern bool eliminaContoSospeso([In, Out] ref int id);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030005)]
        public virtual extern int idTavolo_origineConto([In, Out] ref int idConto);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030007)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object RichiediConto([In, Out] ref int locIdComanda, [In, Out] ref int locIdSala, [In, Out] ref int locIdTavolo, [In, Out] ref int locIdUtente);
    }
}
