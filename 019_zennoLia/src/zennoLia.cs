/*
 * Declares managed entry points for COM classes that handle document reprints, dining rooms,
 * service and delivery charges, stored documents and local-database sync. Every method is an
 * extern that the runtime forwards to the registered COM object, so no logic runs in managed code
 * and each result depends entirely on that object. Callers create each class through its Guid and
 * reach it through its underscore interface. Each property's getter and setter share one DispId.
 * Most parameters are ByRef, so callers must pass variables, and the callee may write values back
 * into them.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with ClassInterfaceType.None means that new RistampaDocClass() activates the COM
    /// class registered under this Guid and exposes no generated class interface, so callers use
    /// _RistampaDoc.
    /// </summary>
    [Guid("C5A8665D-C80B-4AD0-91CF-52505CF8ABC2"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), ComImport]
    public class RistampaDocClass : _RistampaDoc, RistampaDoc
    {
        /// <summary>
        /// This setter and get_isRistampa carry the same DispId because they are the put and get
        /// halves of one COM property. Changing only one of the two DispIds would split the
        /// property. The value is passed by ref, so a literal such as true cannot be passed and a
        /// local variable is needed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030004)]
        public virtual extern void set_isRistampa(ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030004)]
        public virtual extern bool get_isRistampa();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030003)]
        public virtual extern void set_NumeroDocumento(ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030003)]
        public virtual extern int get_NumeroDocumento();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030002)]
        public virtual extern void set_NumeroTransazioneGestionale(ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030002)]
        public virtual extern int get_NumeroTransazioneGestionale();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030001)]
        public virtual extern void set_numeroComanda(ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030001)]
        public virtual extern int get_numeroComanda();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030000)]
        public virtual extern void set_DataDocumento(ref DateTime p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030000)]
        public virtual extern DateTime get_DataDocumento();
    }

    /// <summary>
    /// ComConversionLoss marks that some of this class's COM type information could not be
    /// expressed exactly in these managed signatures.
    /// </summary>
    [Guid("DEE4E0DB-5EA9-4BFE-8023-0FD60522402E"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None), ComConversionLoss, ComImport]
    public class SalaClass : _Sala, Sala
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000B)]
        public virtual extern void set_id(ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6803000B)]
        public virtual extern int get_id();
        /// <summary>
        /// Marking an object return as UnmanagedType.Struct means the COM side returns a VARIANT,
        /// so callers must check the runtime type of the result. The four values after id are
        /// ByRef, so pass initialised locals and read them again after the call, because the callee
        /// may fill them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000D)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object loadEx(ref int id, [MarshalAs(UnmanagedType.BStr)] ref string LDdescrizione, ref int LDListino, ref bool LDInserimentoCoperti, ref double LDPercentualeServizio);
        /// <summary>
        /// A failing HRESULT surfaces as a COMException, while false comes back as an ordinary
        /// value. Callers must handle both before trusting any property read afterwards.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000E)]
        public virtual extern bool load(ref int id);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000F)]
        public virtual extern bool loadLight(ref int id);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030007)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_descrizione();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030007)]
        public virtual extern void set_descrizione([MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030006)]
        public virtual extern double get_percentualeServizio();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030006)]
        public virtual extern void set_percentualeServizio(ref double p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030005)]
        public virtual extern int get_idMagazzino();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030005)]
        public virtual extern void set_idMagazzino(ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030010)]
        public virtual extern bool eliminaSala();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030011)]
        public virtual extern int creaSala();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030012)]
        public virtual extern void refreshStatoSala(ref bool refreshStatoTavolo);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030013)]
        public virtual extern void refreshStatoSala_ForcePrenot(ref bool refreshStatoTavolo);
        /// <summary>
        /// Table ids reach the COM side either as one BSTR here or as a SAFEARRAY in the next
        /// method. The text format the string must follow is decided by the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030015)]
        public virtual extern void refreshStatoSalaListaIdTavoliSpecificati([MarshalAs(UnmanagedType.BStr)] ref string idTavoliDaAggiornare);
        /// <summary>
        /// Because the parameter is a System.Array, the compiler does not check the element type;
        /// the marshaler converts whatever array is given into a SAFEARRAY.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030016)]
        public virtual extern void refreshStatoSalaTavoliSpecificati(ref Array idTavoliDaAggiornare);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030003)]
        public virtual extern void set_pathImmagineSfondo([MarshalAs(UnmanagedType.BStr)] ref string p0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030003)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_pathImmagineSfondo();
        /// <summary>
        /// All four ints are ByRef, so the callee may change the caller's variables, and the bool
        /// return is the only outcome reported.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030017)]
        public virtual extern bool allineaTavoli(ref int dX, ref int dY, ref int maxX, ref int maxY);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030002)]
        public virtual extern bool get_inserimentoCoperti();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68030002)]
        public virtual extern void set_inserimentoCoperti(ref bool p0);
    }

    [Guid("B1CD41D0-EEE8-4E84-B647-0EA237272EA5"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None), ComImport]
    public class ServizioClass : _Servizio, Servizio
    {
        /// <summary>
        /// Both arguments are ByRef interface pointers, so the callee could replace the reference
        /// the caller holds. Pass locals rather than fields whose identity must stay fixed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030002)]
        public virtual extern double getImporto([MarshalAs(UnmanagedType.Interface)] ref Comanda objComanda, [MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze objListinoPietanze);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030003)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern RigaComanda getRigaComandaServizio([MarshalAs(UnmanagedType.Interface)] ref Comanda objComanda);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030004)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Pietanza getPietanzaServizio();
    }

    [Guid("1A5EE1C9-1639-40D5-B059-A311503FAE8F"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), ComImport]
    public class SpeseTrasportoClass : _SpeseTrasporto, SpeseTrasporto
    {
        /// <summary>
        /// The import and row methods follow the same pattern as ServizioClass: the same ByRef
        /// Comanda and ListinoPietanze inputs, with a double amount or a RigaComanda returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030003)]
        public virtual extern double getImportoTrasporto([MarshalAs(UnmanagedType.Interface)] ref Comanda objComanda, [MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze objListinoPietanze);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030004)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern RigaComanda getRigaComandaTrasporto([MarshalAs(UnmanagedType.Interface)] ref Comanda objComanda);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030005)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Pietanza getPietanzaTrasporto();
    }

    [Guid("B96C5050-C9F2-4523-963A-F5B61A4C0A2F")]
    public enum StatoImportConsegna
    {
        id_ChiaveTrasferimentoNonTrovata = 3,
        ic_ConsegnaDuplicata = 2,
        /// <summary>
        /// This is the only negative value, so code that tests the raw int must treat below zero
        /// differently from the positive outcomes.
        /// </summary>
        ic_Errore = -1,
        ic_Ok = 1
    }

    [ClassInterface(ClassInterfaceType.None), Guid("8D91C57F-0FAF-4A91-B25D-034EC1579837"), ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate), ComConversionLoss]
    public class StoricoDocumentiClass : _StoricoDocumenti, StoricoDocumenti
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030001)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern Comanda GetComandaDocumento(ref kkTipoDocumento TipoDocumento, [MarshalAs(UnmanagedType.Interface)] ref Tavolo TavoloRif);
    }

    /// <summary>
    /// Sequential layout with Pack=4 keeps the fields in declared order with at most 4-byte
    /// alignment, so the managed struct matches the unmanaged layout the COM side expects.
    /// </summary>
    [Guid("A47FF616-B284-4215-8EF7-4B0013FAEBB4"), StructLayout(LayoutKind.Sequential, Pack=4)]
    public struct StrutturaDescrizione
    {
        /// <summary>
        /// ByValArray with SizeConst=4 embeds the array inline as a fixed block of four elements.
        /// The field should hold an array of length four before the struct is passed to COM.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, ArraySubType=(UnmanagedType)80, SizeConst=4)]
        public descrizioneElemento[] descrizioneLingua;
    }

    /// <summary>
    /// ComSourceInterfaces takes a double-null-terminated list of event interface names; here it
    /// names __SyncroLocalData, whose events are exposed through __SyncroLocalData_Event.
    /// </summary>
    [Guid("EBC49D31-7155-499D-B7E7-EAD56ABDE532"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("zennoLia.__SyncroLocalData\0\0"), TypeLibType(TypeLibTypeFlags.FCanCreate), ComImport]
    public class SyncroLocalDataClass : _SyncroLocalData, SyncroLocalData, __SyncroLocalData_Event
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030001)]
        public virtual extern bool ExistsLocalData([MarshalAs(UnmanagedType.Interface)] ref ADODB.Connection connLocal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030002)]
        public virtual extern bool ExecuteSyncro([MarshalAs(UnmanagedType.BStr)] ref string connString_MainDb, [MarshalAs(UnmanagedType.BStr)] ref string connString_LocalDb);
    }
}
