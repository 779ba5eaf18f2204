/*
 * Declares managed classes that stand for COM coclasses, each identified by its GUID, so the .NET
 * runtime can create them and forward member calls to the native objects. None of the members has
 * a managed body. Each is extern with InternalCall, and the runtime callable wrapper sends the
 * call to the COM member with the matching DispId. Properties appear as get_ and set_ pairs that
 * share one DispId, and every parameter is passed by ref with In and Out, so the native side can
 * both read and overwrite the caller's variable. The classes hold no managed state; all state
 * lives in the native objects behind each wrapper.
 */
namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("577A4623-2740-4BD6-9194-1B45CA003A62")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(2)]
    [ComImport]
    public partial class RistampaDocClass : _RistampaDoc, RistampaDoc
    {
        /// <summary>
        /// set_isRistampa and get_isRistampa share a DispId, so they are the write and read halves
        /// of one dispatch property; the new value goes by ref, so the caller's bool may be changed
        /// by the native setter.
        /// </summary>
        [DispId(0x68030004)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_isRistampa([In, Out] ref bool p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030004)]
        public virtual extern bool get_isRistampa();
        /// <summary>
        /// Write half of the NumeroDocumento property; it pairs with get_NumeroDocumento through
        /// the shared DispId.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030003)]
        public virtual extern void set_NumeroDocumento([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030003)]
        public virtual extern int get_NumeroDocumento();
        /// <summary>
        /// NumeroTransazioneGestionale follows the same get and set pattern, with its own DispId.
        /// </summary>
        [DispId(0x68030002)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_NumeroTransazioneGestionale([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030002)]
        public virtual extern int get_NumeroTransazioneGestionale();
        /// <summary>
        /// numeroComanda is a separate property from NumeroDocumento and
        /// NumeroTransazioneGestionale, because each has its own DispId.
        /// </summary>
        [DispId(0x68030001)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_numeroComanda([In, Out] ref int p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030001)]
        public virtual extern int get_numeroComanda();
        /// <summary>
        /// The DateTime crosses the COM boundary as an OLE Automation DATE, so only the date and
        /// time parts that format can hold come back from get_DataDocumento.
        /// </summary>
        [DispId(0x68030000)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_DataDocumento([In, Out] ref DateTime p0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030000)]
        public virtual extern DateTime get_DataDocumento();
    }

    [ComImport]
    [ComConversionLoss]
    [TypeLibType(2)]
    [Guid("39156CD0-6B4F-4462-99E7-57E29D28DCC3")]
    [ClassInterface(ClassInterfaceType.None)]
    public partial class SalaClass : _Sala, Sala
    {
        /// <summary>
        /// The id property of a room; load, loadLight and loadEx take an id argument of their own
        /// rather than reading this property.
        /// </summary>
        [DispId(0x6803000B)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_id([In, Out] ref int p0);
        [DispId(0x6803000B)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_id();
        /// <summary>
        /// Every LD argument is by ref, so after the call the caller's variables hold whatever the
        /// native method left in them. The return arrives as a VARIANT boxed into object, so the
        /// caller has to check its runtime type before using it.
        /// </summary>
        [DispId(0x6003000D)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object loadEx([In, Out] ref int id, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string LDdescrizione, [In, Out] ref int LDListino, [In, Out] ref bool LDInserimentoCoperti, [In, Out] ref double LDPercentualeServizio);
        /// <summary>
        /// Reports its outcome as a bool instead of throwing; the id is by ref and may be rewritten
        /// by the native code.
        /// </summary>
        [DispId(0x6003000E)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool load([In, Out] ref int id);
        /// <summary>
        /// Same signature as load, but a separate COM member, so callers choose between the two
        /// explicitly.
        /// </summary>
        [DispId(0x6003000F)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool loadLight([In, Out] ref int id);
        /// <summary>
        /// Strings cross as BSTR in both directions; the setter below passes its string by ref as
        /// well.
        /// </summary>
        [DispId(0x68030007)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_descrizione();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030007)]
        public virtual extern void set_descrizione([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68030006)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern double get_percentualeServizio();
        [DispId(0x68030006)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_percentualeServizio([In, Out] ref double p0);
        [DispId(0x68030005)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_idMagazzino();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030005)]
        public virtual extern void set_idMagazzino([In, Out] ref int p0);
        /// <summary>
        /// Both members act on the native object's current state and take no arguments; eliminaSala
        /// answers with a bool, and creaSala returns an int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030010)]
        public virtual extern bool eliminaSala();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030011)]
        public virtual extern int creaSala();
        /// <summary>
        /// The bool travels by ref, so the native method can both read it and change the caller's
        /// variable.
        /// </summary>
        [DispId(0x60030012)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void refreshStatoSala([In, Out] ref bool refreshStatoTavolo);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030013)]
        public virtual extern void refreshStatoSala_ForcePrenot([In, Out] ref bool refreshStatoTavolo);
        /// <summary>
        /// Takes the table ids as a single BSTR string, while the next method takes them as an
        /// Array; the two are separate COM members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030015)]
        public virtual extern void refreshStatoSalaListaIdTavoliSpecificati([In, Out, MarshalAs(UnmanagedType.BStr)] ref string idTavoliDaAggiornare);
        [DispId(0x60030016)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void refreshStatoSalaTavoliSpecificati([In, Out] ref Array idTavoliDaAggiornare);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030003)]
        public virtual extern void set_pathImmagineSfondo([In, Out, MarshalAs(UnmanagedType.BStr)] ref string p0);
        [DispId(0x68030003)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_pathImmagineSfondo();
        /// <summary>
        /// All four ints are by ref, so the caller's dX, dY, maxX and maxY may be changed on
        /// return; the bool reports the outcome.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030017)]
        public virtual extern bool allineaTavoli([In, Out] ref int dX, [In, Out] ref int dY, [In, Out] ref int maxX, [In, Out] ref int maxY);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030002)]
        public virtual extern bool get_inserimentoCoperti();
        [DispId(0x68030002)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_inserimentoCoperti([In, Out] ref bool p0);
    }

    [Guid("3E6EFB8F-BBA8-418E-9399-34FEC7DAE8C8")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(2)]
    [ComImport]
    public partial class ScontoClass : _Sconto, Sconto
    {
        /// <summary>
        /// In this class the id property uses a different DispId than SalaClass's id, because
        /// DispIds are scoped to each interface.
        /// </summary>
        [DispId(0x68030003)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_id();
        [DispId(0x68030003)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_id([In, Out] ref int p0);
        /// <summary>
        /// The TipoSconto value is an enum that crosses COM as its underlying integer; the setter
        /// passes it by ref.
        /// </summary>
        [DispId(0x68030002)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern kTipoSconto get_TipoSconto();
        [DispId(0x68030002)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_TipoSconto([In, Out] ref kTipoSconto p0);
        /// <summary>
        /// Valore is a double; together with TipoSconto and Posizione it makes up the discount's
        /// state held in the native object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030001)]
        public virtual extern double get_Valore();
        [DispId(0x68030001)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_Valore([In, Out] ref double p0);
        [DispId(0x68030000)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_Posizione();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x68030000)]
        public virtual extern void set_Posizione([In, Out] ref int p0);
    }

    /// <summary>
    /// Exposes only methods, with no properties; the work is done by passing in other COM objects.
    /// </summary>
    [Guid("A9651356-3845-4B78-BAD2-F07640618C1C")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(2)]
    [ComImport]
    public class ServizioClass : _Servizio, Servizio
    {
        /// <summary>
        /// Comanda and ListinoPietanze cross as COM interface pointers by ref, so the native method
        /// may replace the caller's references.
        /// </summary>
        [DispId(0x60030002)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern double getImporto([In, Out, MarshalAs(UnmanagedType.Interface)] ref Comanda objComanda, [In, Out, MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze objListinoPietanze);
        /// <summary>
        /// Returns a RigaComanda interface for the given Comanda.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x60030003)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern RigaComanda getRigaComandaServizio([In, Out, MarshalAs(UnmanagedType.Interface)] ref Comanda objComanda);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030004)]
        public virtual extern Pietanza getPietanzaServizio();
    }

    /// <summary>
    /// Mirrors ServizioClass member for member, but through its own interface and DispIds.
    /// </summary>
    [ComImport]
    [TypeLibType(2)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("BF955CD9-D390-4C40-9FFF-ADA530CF875E")]
    public class SpeseTrasportoClass : _SpeseTrasporto, SpeseTrasporto
    {
        /// <summary>
        /// Takes the same Comanda and ListinoPietanze pair by ref, and returns a double like
        /// getImporto.
        /// </summary>
        [DispId(0x60030003)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern double getImportoTrasporto([In, Out, MarshalAs(UnmanagedType.Interface)] ref Comanda objComanda, [In, Out, MarshalAs(UnmanagedType.Interface)] ref ListinoPietanze objListinoPietanze);
        [DispId(0x60030004)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern RigaComanda getRigaComandaTrasporto([In, Out, MarshalAs(UnmanagedType.Interface)] ref Comanda objComanda);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030005)]
        public virtual extern Pietanza getPietanzaTrasporto();
    }

    /// <summary>
    /// A single-method wrapper whose result is a Comanda interface.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [ComConversionLoss]
    [Guid("6450DE26-D032-48EA-8210-D4D9C1F8EB04")]
    [TypeLibType(2)]
    public class StoricoDocumentiClass : _StoricoDocumenti, StoricoDocumenti
    {
        /// <summary>
        /// Both the enum and the Tavolo reference are by ref, so either may come back changed.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030001)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern Comanda GetComandaDocumento([In, Out] ref kkTipoDocumento TipoDocumento, [In, Out, MarshalAs(UnmanagedType.Interface)] ref Tavolo TavoloRif);
    }

    /// <summary>
    /// ComSourceInterfaces names the event source interface as a string of names separated by null
    /// characters; implementing __SyncroLocalData_Event lets managed code subscribe to events the
    /// native object raises.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), TypeLibType(2), ComSourceInterfaces("zennoLia.__SyncroLocalData\0\0"), Guid("9969A351-BAA6-4658-8A7B-EF4A4360145E")]
    public class SyncroLocalDataClass : _SyncroLocalData, SyncroLocalData, __SyncroLocalData_Event
    {
        /// <summary>
        /// Receives an ADODB Connection as a COM interface by ref, so the native side works with
        /// the caller's connection object itself.
        /// </summary>
        [DispId(0x60030001)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool ExistsLocalData([In, Out, MarshalAs(UnmanagedType.Interface)] ref ADODB.Connection connLocal);
        /// <summary>
        /// Takes plain connection strings rather than connection objects, so the native side
        /// presumably opens the databases itself; both strings are by ref BSTRs.
        /// </summary>
        [DispId(0x60030002)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool ExecuteSyncro([In, Out, MarshalAs(UnmanagedType.BStr)] ref string connString_MainDb, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string connString_LocalDb);
    }
}
