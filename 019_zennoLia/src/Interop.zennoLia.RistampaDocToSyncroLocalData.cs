/*
 * Declares COM interfaces that let managed code call into an external COM component. They cover a
 * document reprint record, a room with its tables, a discount, service and transport charge
 * calculators, a document history lookup and a local-data synchronizer. Each interface is
 * ComImport with a fixed Guid, so the runtime binds it to the COM object by that interface ID, and
 * no method has a managed body. Every argument is passed by ref with In and Out, so the callee may
 * change the caller's variable. A getter and a setter that share a DispId form one COM property.
 */
namespace zennoLia {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;


    /// <summary>
    /// These interfaces do not set InterfaceType, so they default to dual and are called through
    /// vtable slots in declaration order. Reordering, inserting or removing members would call the
    /// wrong native method.
    /// </summary>
    [TypeLibType(((short)(4304)))]
    [Guid("5335C72B-003A-490B-A8CD-75ABA7DBD852")]
    [ComImport()]
    public interface _RistampaDoc {
        /// <summary>
        /// Setter takes the flag by ref, so pass a variable, not a literal. It shares DispId with
        /// get_isRistampa, making the two one property; bool crosses as VARIANT_BOOL by default.
        /// </summary>
        [DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_isRistampa([In, Out()] ref bool p0);
        
        [DispId(1745027076)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool get_isRistampa();

        /// <summary>
        /// Both int properties here are 32-bit COM longs; the caller's variable receives any value
        /// the component writes back.
        /// </summary>
        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_NumeroDocumento([In, Out()] ref int p0);
        
        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int get_NumeroDocumento();

        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_NumeroTransazioneGestionale([In, Out()] ref int p0);
        
        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int get_NumeroTransazioneGestionale();

        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_numeroComanda([In, Out()] ref int p0);
        
        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int get_numeroComanda();

        /// <summary>
        /// DateTime crosses as an OLE Automation DATE by default, so precision is limited to what
        /// that format holds.
        /// </summary>
        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_DataDocumento([In, Out()] ref DateTime p0);
        
        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        DateTime get_DataDocumento();
    }

    /// <summary>
    /// Room object. Callers either load one by id and then read or write its properties, or create
    /// and delete rooms through it.
    /// </summary>
    [ComConversionLoss()]
    [TypeLibType(((short)(4304)))]
    [Guid("6A1FF2C3-E2A5-4A88-BB41-BA5C3E5B9A57")]
    [ComImport()]
    public interface _Sala {
        /// <summary>
        /// The id setter and getter share a DispId and form a single id property.
        /// </summary>
        [DispId(1745027083)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_id([In, Out()] ref int p0);
        
        [DispId(1745027083)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int get_id();
        
        /// <summary>
        /// Loads by id and fills the four LD arguments through their refs, so the caller reads
        /// description, list, cover-charge flag and service percentage from its own variables after
        /// the call. The returned object is marshaled as a VARIANT, so its runtime type depends on
        /// what the component puts in it.
        /// </summary>
        [DispId(1610809357)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object loadEx(
                    [In, Out()] ref int id, 
                    
                    [In, Out()]
                    [MarshalAs(UnmanagedType.BStr)]
                    ref string LDdescrizione, 
                    
                    [In, Out()] ref int LDListino, 
                    
                    [In, Out()] ref bool LDInserimentoCoperti, 
                    
                    [In, Out()] ref double LDPercentualeServizio);
        
        /// <summary>
        /// The bool result reports the component's own outcome for loading the given id; the id
        /// itself may also be rewritten through the ref.
        /// </summary>
        [DispId(1610809358)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool load([In, Out()] ref int id);
        
        [DispId(1610809359)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool loadLight([In, Out()] ref int id);
        
        /// <summary>
        /// Strings cross as BSTRs in both directions for this and the other string members.
        /// </summary>
        [DispId(1745027079)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_descrizione();
        
        [DispId(1745027079)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_descrizione([In, Out()][MarshalAs(UnmanagedType.BStr)] ref string p0);
        
        [DispId(1745027078)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        double get_percentualeServizio();
        
        [DispId(1745027078)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_percentualeServizio([In, Out()] ref double p0);
        
        [DispId(1745027077)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int get_idMagazzino();
        
        [DispId(1745027077)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_idMagazzino([In, Out()] ref int p0);
        
        /// <summary>
        /// Acts on the currently loaded room, so a load call is expected first.
        /// </summary>
        [DispId(1610809360)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool eliminaSala();
        
        /// <summary>
        /// Returns an int from the component; what it holds is defined there, not here.
        /// </summary>
        [DispId(1610809361)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int creaSala();
        
        /// <summary>
        /// The flag argument is passed by ref, so a variable is required even when its value is
        /// only read.
        /// </summary>
        [DispId(1610809362)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void refreshStatoSala([In, Out()] ref bool refreshStatoTavolo);
        
        [DispId(1610809363)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void refreshStatoSala_ForcePrenot([In, Out()] ref bool refreshStatoTavolo);
        
        /// <summary>
        /// Takes the set of tables as a single BSTR, unlike the next method, which takes them as an
        /// array.
        /// </summary>
        [DispId(1610809365)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void refreshStatoSalaListaIdTavoliSpecificati(
                    [In, Out()]
                    [MarshalAs(UnmanagedType.BStr)]
                    ref string idTavoliDaAggiornare);
        
        /// <summary>
        /// A System.Array passed by ref is marshaled as a SAFEARRAY, and the component may replace
        /// the caller's array reference.
        /// </summary>
        [DispId(1610809366)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void refreshStatoSalaTavoliSpecificati([In, Out()] ref Array idTavoliDaAggiornare);
        
        /// <summary>
        /// Setter and getter with the same DispId form the background image path property.
        /// </summary>
        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_pathImmagineSfondo(
                    [In, Out()]
                    [MarshalAs(UnmanagedType.BStr)]
                    ref string p0);
        
        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_pathImmagineSfondo();
        
        /// <summary>
        /// All four int arguments are by ref, so each may be rewritten by the component; the bool
        /// result is the component's report.
        /// </summary>
        [DispId(1610809367)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool allineaTavoli([In, Out()] ref int dX, [In, Out()] ref int dY, [In, Out()] ref int maxX, [In, Out()] ref int maxY);
        
        /// <summary>
        /// Getter and setter sharing this DispId form the cover-charge insertion property.
        /// </summary>
        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool get_inserimentoCoperti();
        
        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_inserimentoCoperti([In, Out()] ref bool p0);
    }

    /// <summary>
    /// Discount record with id, type, value and position properties, each a get/set pair sharing a
    /// DispId.
    /// </summary>
    [TypeLibType(((short)(4304)))]
    [Guid("C68D748C-4F7A-446F-8D31-6A24D5844745")]
    [ComImport()]
    public interface _Sconto {
        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int get_id();
        
        [DispId(1745027075)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_id([In, Out()] ref int p0);
        
        /// <summary>
        /// kTipoSconto is an enum type passed as its underlying integer value.
        /// </summary>
        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        kTipoSconto get_TipoSconto();
        
        [DispId(1745027074)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_TipoSconto([In, Out()] ref kTipoSconto p0);
        
        /// <summary>
        /// The value is a double, so amounts and percentages are held as floating point.
        /// </summary>
        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        double get_Valore();
        
        [DispId(1745027073)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_Valore([In, Out()] ref double p0);
        
        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int get_Posizione();
        
        [DispId(1745027072)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_Posizione([In, Out()] ref int p0);
    }

    /// <summary>
    /// Service charge calculator working on an order and a price list passed in as COM interface
    /// pointers.
    /// </summary>
    [TypeLibType(((short)(4304)))]
    [Guid("BD55A384-738F-4F04-854E-2773EDD62522")]
    [ComImport()]
    public interface _Servizio {
        /// <summary>
        /// Both objects are passed by ref, so the component could replace either reference the
        /// caller holds; keep that in mind if the same variables are used afterwards.
        /// </summary>
        [DispId(1610809346)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        double getImporto(
                    [In, Out()]
                    [MarshalAs(UnmanagedType.Interface)]
                    ref Comanda objComanda, 
                    
                    [In, Out()]
                    [MarshalAs(UnmanagedType.Interface)]
                    ref ListinoPietanze objListinoPietanze);
        
        /// <summary>
        /// Returns an interface pointer for a row built from the given order, wrapped by the
        /// runtime in a managed wrapper.
        /// </summary>
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        RigaComanda getRigaComandaServizio(
                    [In, Out()]
                    [MarshalAs(UnmanagedType.Interface)]
                    ref Comanda objComanda);
        
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Pietanza getPietanzaServizio();
    }

    /// <summary>
    /// Same call pattern as _Servizio, applied to transport charges.
    /// </summary>
    [TypeLibType(((short)(4304)))]
    [Guid("4E867B9D-EDDA-425B-950B-E60A20055998")]
    [ComImport()]
    public interface _SpeseTrasporto {
        /// <summary>
        /// Takes the same order and price list pair as the service amount call and returns a
        /// double.
        /// </summary>
        [DispId(1610809347)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        double getImportoTrasporto(
                    [In, Out()]
                    [MarshalAs(UnmanagedType.Interface)]
                    ref Comanda objComanda, 
                    
                    [In, Out()]
                    [MarshalAs(UnmanagedType.Interface)]
                    ref ListinoPietanze objListinoPietanze);
        
        [DispId(1610809348)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        RigaComanda getRigaComandaTrasporto(
                    [In, Out()]
                    [MarshalAs(UnmanagedType.Interface)]
                    ref Comanda objComanda);
        
        /// <summary>
        /// Takes no arguments, so the result depends only on the component's own state.
        /// </summary>
        [DispId(1610809349)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Pietanza getPietanzaTrasporto();
    }

    /// <summary>
    /// Document history lookup that yields an order for a document type and table.
    /// </summary>
    [ComConversionLoss()]
    [TypeLibType(((short)(4304)))]
    [Guid("28EB32AA-7DD8-4942-BF81-A3CB28658C2A")]
    [ComImport()]
    public interface _StoricoDocumenti {
        /// <summary>
        /// The document type enum and the table reference are both passed by ref and may be
        /// rewritten by the component.
        /// </summary>
        [DispId(1610809345)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Comanda GetComandaDocumento(
                    [In, Out()] ref kkTipoDocumento TipoDocumento, 
                    
                    [In, Out()]
                    [MarshalAs(UnmanagedType.Interface)]
                    ref Tavolo TavoloRif);
    }

    /// <summary>
    /// Synchronizes data between a main and a local database.
    /// </summary>
    [TypeLibType(((short)(4304)))]
    [Guid("0A6B2468-2F5D-4E3C-88E3-99934B576F9A")]
    [ComImport()]
    public interface _SyncroLocalData {
        /// <summary>
        /// Receives an open ADODB connection as an interface pointer; the component reports through
        /// the bool whether local data exists on it.
        /// </summary>
        [DispId(1610809345)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool ExistsLocalData(
                    [In, Out()]
                    [MarshalAs(UnmanagedType.Interface)]
                    ref ADODB.Connection connLocal);
        
        /// <summary>
        /// Takes two connection strings as BSTRs rather than connection objects, so the component
        /// opens its own connections; the bool is its success report.
        /// </summary>
        [DispId(1610809346)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool ExecuteSyncro(
                    [In, Out()]
                    [MarshalAs(UnmanagedType.BStr)]
                    ref string connString_MainDb, 
                    
                    [In, Out()]
                    [MarshalAs(UnmanagedType.BStr)]
                    ref string connString_LocalDb);
    }
}
