/*
 * Declares COM interfaces and one enum through which managed code calls an external COM type
 * library. The runtime forwards each interface call to a COM object and does not run it as managed
 * code. Property-style members appear as get_/set_ method pairs that share a DispId. Most
 * arguments are passed by reference, so the COM side can write back into the caller's variables,
 * and strings cross as BSTRs. None of these interfaces carries an InterfaceType attribute, so each
 * defaults to a dual interface. Method declaration order therefore fixes the vtable slots and must
 * match the type library exactly.
 */
namespace zennoLia {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Interfaccia _easyPOS_FideltyCard 
    /// </summary>
    [ComImportAttribute()]
    [TypeLibTypeAttribute(((short)(0x10d0)))]
    [GuidAttribute("42A358BA-1223-4EF0-B951-291B99E2B2E9")]
    public interface _easyPOS_FideltyCard {
        /// <summary>
        /// The getter and setter below share this DispId, which is how a late-bound caller sees
        /// them as one property. Early-bound calls use the slot given by declaration order instead.
        /// Neither the id nor the position may change on its own without breaking one of the two
        /// calling paths.
        /// </summary>
        [DispIdAttribute(1745027078)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        int get_idTessera();
        
        /// <summary>
        /// The value is passed by reference with In and Out, so the caller must pass a writable
        /// variable rather than a literal. Any change the COM side makes to it is visible to the
        /// caller after the call returns.
        /// </summary>
        [DispIdAttribute(1745027078)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_idTessera([InAttribute()] [OutAttribute()] ref int value);
        
        /// <summary>
        /// Paired with the setter below through the shared DispId 1745027074. The double crosses as
        /// a plain 8-byte floating-point value with no conversion.
        /// </summary>
        [DispIdAttribute(1745027074)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        double get_creditoInizialeTesseraPrepagata();
        
        /// <summary>
        /// Also by reference, like every setter in this interface, so a caller needs a local double
        /// even when only assigning a constant.
        /// </summary>
        [DispIdAttribute(1745027074)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_creditoInizialeTesseraPrepagata([InAttribute()] [OutAttribute()] ref double value);
        
        [DispIdAttribute(1745027073)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        double get_creditoTesseraPrepagata();
        
        /// <summary>
        /// Shares DispId 1745027073 with the getter above; the two members form one property on the
        /// COM side.
        /// </summary>
        [DispIdAttribute(1745027073)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_creditoTesseraPrepagata([InAttribute()] [OutAttribute()] ref double value);
        
        /// <summary>
        /// Declared last although its DispId, 1745027072, is the smallest in the interface. Slot
        /// order follows declaration, not DispId, so sorting these members by id would shift every
        /// early-bound call to the wrong method.
        /// </summary>
        [DispIdAttribute(1745027072)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        int get_idTransazione();
        
        [DispIdAttribute(1745027072)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_idTransazione([InAttribute()] [OutAttribute()] ref int value);
    }
    
    /// <summary>
    /// Interfaccia _easyPOS_SQLString 
    /// </summary>
    [ComImportAttribute()]
    [TypeLibTypeAttribute(((short)(0x10d0)))]
    [ComConversionLossAttribute()]
    [GuidAttribute("527452CC-296B-408F-8D8D-0F24724E4E76")]
    public interface _easyPOS_SQLString {
        /// <summary>
        /// Returns a string from the COM side as a BSTR, which the marshaler converts to a managed
        /// String. The sql selector is an enum sent as a 32-bit integer. id is marked optional but
        /// has no default value, while the three filter strings default to empty for callers that
        /// honor optional COM parameters. All five arguments are by reference, so the server may
        /// overwrite the caller's copies.
        /// </summary>
        [DispIdAttribute(1610809346)]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String getSQLString(
                    [MarshalAsAttribute(UnmanagedType.I4)] [InAttribute()] [OutAttribute()] ref sqlString_POS sql, 
                    [OptionalAttribute()] [MarshalAsAttribute(UnmanagedType.I4)] [InAttribute()] [OutAttribute()] ref int id, 
                    [OptionalAttribute()] [DefaultParameterValueAttribute("")] [MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String filtro1, 
                    [OptionalAttribute()] [DefaultParameterValueAttribute("")] [MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String filtro2, 
                    [OptionalAttribute()] [DefaultParameterValueAttribute("")] [MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String filtro3);
    }
    
    /// <summary>
    /// Interfaccia _easyposDestinazioniCliente 
    /// </summary>
    [ComImportAttribute()]
    [TypeLibTypeAttribute(((short)(0x10d0)))]
    [ComConversionLossAttribute()]
    [GuidAttribute("A74812DE-19E4-4DB3-94AA-950B07845901")]
    public interface _easyposDestinazioniCliente {
        /// <summary>
        /// The result follows the VARIANT_BOOL convention, where 0 means false and -1 means true.
        /// The destination id goes by reference, so the server may change the caller's variable.
        /// </summary>
        [DispIdAttribute(1610809364)]
        [return : MarshalAsAttribute(UnmanagedType.VariantBool)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool load([MarshalAsAttribute(UnmanagedType.I4)] [InAttribute()] [OutAttribute()] ref int locIdDestinazione);
        
        /// <summary>
        /// The getters for every field are declared together, before any setter. This grouping
        /// fixes the vtable slots, so a getter cannot be moved next to its setter without breaking
        /// early-bound calls.
        /// </summary>
        [DispIdAttribute(1745027089)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        int get_idDestinazione();
        
        /// <summary>
        /// Each returned BSTR becomes a managed string; a null BSTR becomes a null String rather
        /// than an empty one.
        /// </summary>
        [DispIdAttribute(1745027088)]
        [SpecialNameAttribute()]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String get_CodiceDestinazione();
        
        [DispIdAttribute(1745027087)]
        [SpecialNameAttribute()]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String get_ragioneSociale();
        
        [DispIdAttribute(1745027086)]
        [SpecialNameAttribute()]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String get_indirizzo();
        
        [DispIdAttribute(1745027085)]
        [SpecialNameAttribute()]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String get_CAP();
        
        [DispIdAttribute(1745027084)]
        [SpecialNameAttribute()]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String get_comune();
        
        [DispIdAttribute(1745027083)]
        [SpecialNameAttribute()]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String get_Provincia();
        
        [DispIdAttribute(1745027082)]
        [SpecialNameAttribute()]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String get_Nazione();
        
        /// <summary>
        /// Unlike load, this bool result has no MarshalAs attribute and relies on the default bool
        /// marshaling for COM interfaces.
        /// </summary>
        [DispIdAttribute(1745027081)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool get_IsFatturazione();
        
        /// <summary>
        /// A plain 32-bit integer crosses unchanged, so no range or validity check happens on the
        /// managed side.
        /// </summary>
        [DispIdAttribute(1745027080)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        int get_idZona();
        
        [DispIdAttribute(1745027079)]
        [SpecialNameAttribute()]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String get_telefono();
        
        [DispIdAttribute(1745027078)]
        [SpecialNameAttribute()]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String get_coordinata();
        
        [DispIdAttribute(1745027077)]
        [SpecialNameAttribute()]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String get_Civico();
        
        [DispIdAttribute(1745027076)]
        [SpecialNameAttribute()]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String get_Interno();
        
        [DispIdAttribute(1745027075)]
        [SpecialNameAttribute()]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String get_Piano();
        
        [DispIdAttribute(1745027074)]
        [SpecialNameAttribute()]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String get_Scala();
        
        [DispIdAttribute(1745027073)]
        [SpecialNameAttribute()]
        [return : MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        String get_telefono2();
        
        /// <summary>
        /// Each setter reuses its getter's DispId, for example 1745027089 for idDestinazione, so a
        /// late-bound caller sees one read-write property.
        /// </summary>
        [DispIdAttribute(1745027089)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_idDestinazione([InAttribute()] [OutAttribute()] ref int value);
        
        /// <summary>
        /// The marshaler builds a BSTR from the caller's string. Because the parameter is In and
        /// Out, it then converts the possibly changed BSTR back into a new managed string and
        /// assigns it to the caller's variable.
        /// </summary>
        [DispIdAttribute(1745027088)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_CodiceDestinazione([MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String value);
        
        [DispIdAttribute(1745027087)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_ragioneSociale([MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String value);
        
        [DispIdAttribute(1745027086)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_indirizzo([MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String value);
        
        [DispIdAttribute(1745027085)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_CAP([MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String value);
        
        [DispIdAttribute(1745027084)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_comune([MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String value);
        
        [DispIdAttribute(1745027083)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_Provincia([MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String value);
        
        [DispIdAttribute(1745027082)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_Nazione([MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String value);
        
        /// <summary>
        /// This by-reference bool has no MarshalAs attribute, matching its getter, which also uses
        /// default marshaling.
        /// </summary>
        [DispIdAttribute(1745027081)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_IsFatturazione([InAttribute()] [OutAttribute()] ref bool value);
        
        [DispIdAttribute(1745027080)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_idZona([InAttribute()] [OutAttribute()] ref int value);
        
        [DispIdAttribute(1745027079)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_telefono([MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String value);
        
        [DispIdAttribute(1745027078)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_coordinata([MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String value);
        
        [DispIdAttribute(1745027077)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_Civico([MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String value);
        
        [DispIdAttribute(1745027076)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_Interno([MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String value);
        
        [DispIdAttribute(1745027075)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_Piano([MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String value);
        
        [DispIdAttribute(1745027074)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_Scala([MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String value);
        
        /// <summary>
        /// Last slot of the interface; it shares DispId 1745027073 with the getter for the same
        /// field. New members can only be appended after it if the type library grows the same way.
        /// </summary>
        [DispIdAttribute(1745027073)]
        [SpecialNameAttribute()]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void set_telefono2([MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String value);
    }
    
    /// <summary>
    /// Interfaccia _impostazioniGrafiche 
    /// </summary>
    [ComImportAttribute()]
    [TypeLibTypeAttribute(((short)(0x10d0)))]
    [GuidAttribute("9D5DA146-8C1F-446E-B4E1-2945A6BA6CE3")]
    public interface _impostazioniGrafiche {
        /// <summary>
        /// Takes no arguments and returns nothing, so any effect it has is visible only through
        /// later calls on the same COM object.
        /// </summary>
        [DispIdAttribute(1610809346)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void caricaImpostazioniGrafiche();
        
        /// <summary>
        /// Sends the state enum by reference as a 32-bit integer and gets the nested
        /// OptionManager.coloriTavolo enum back the same way. The marshaler does not check that
        /// either integer is a defined member.
        /// </summary>
        [DispIdAttribute(1610809347)]
        [return : MarshalAsAttribute(UnmanagedType.I4)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        OptionManager.coloriTavolo coloreStato([MarshalAsAttribute(UnmanagedType.I4)] [InAttribute()] [OutAttribute()] ref statiTavolo idStato);
        
        /// <summary>
        /// Returns the same result type as coloreStato but is keyed by a raw int index. Which index
        /// values are valid is decided by the COM side, not by an enum.
        /// </summary>
        [DispIdAttribute(1610809348)]
        [return : MarshalAsAttribute(UnmanagedType.I4)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        OptionManager.coloriTavolo coloreStatoByIndex([MarshalAsAttribute(UnmanagedType.I4)] [InAttribute()] [OutAttribute()] ref int idIndex);
    }
    
    /// <summary>
    /// Interfaccia _listaIngredienti 
    /// </summary>
    [ComImportAttribute()]
    [TypeLibTypeAttribute(((short)(0x10d0)))]
    [GuidAttribute("A2FA9FB4-9B49-4C4E-AD67-F83E94205E61")]
    public interface _listaIngredienti {
        /// <summary>
        /// Passes three ids and two descriptions, all by reference, so callers must supply
        /// variables even for values they do not expect back. The two descriptions cross as BSTRs.
        /// </summary>
        [DispIdAttribute(1610809344)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void aggiungiIngrediente(
                    [MarshalAsAttribute(UnmanagedType.I4)] [InAttribute()] [OutAttribute()] ref int idIngrediente, 
                    [MarshalAsAttribute(UnmanagedType.I4)] [InAttribute()] [OutAttribute()] ref int idPietanza, 
                    [MarshalAsAttribute(UnmanagedType.I4)] [InAttribute()] [OutAttribute()] ref int idCategoria, 
                    [MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String descrizioneIngrediente, 
                    [MarshalAsAttribute(UnmanagedType.BStr)] [InAttribute()] [OutAttribute()] ref String descrizioneBreveIngrediente);
    }
    
    /// <summary>
    /// Enumeratore aperturaFidPremi 
    /// </summary>
    [GuidAttribute("75CBD856-BC0C-4D07-B51C-86E7A06FDD1A")]
    public enum aperturaFidPremi {
        
        /// <summary>
        /// Members start at 1, so default(aperturaFidPremi) is 0 and matches no named value. A
        /// zero-initialized field will therefore equal neither member.
        /// </summary>
        aperturaFidPremi_Sogliap = 1,
        
        /// <summary>
        /// The values are written out explicitly, so they stay fixed if members are reordered. They
        /// must equal the numbers the COM type library uses for this enum.
        /// </summary>
        aperturaFidPremi_Buoni = 2,
    }
}
