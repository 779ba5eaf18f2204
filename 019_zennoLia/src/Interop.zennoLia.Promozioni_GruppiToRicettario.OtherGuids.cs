#pragma warning disable 1591

namespace zennoLia
{
    /// <summary>
    /// ComImport makes the runtime treat this as an existing COM interface identified by its GUID,
    /// not as a .NET type to implement. No InterfaceType attribute is given, so the default dual
    /// layout applies, and member order here must match the COM vtable order; reordering or
    /// inserting members would send calls to the wrong slot. If the COM object does not expose this
    /// GUID, casting it to the interface fails with InvalidCastException.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute((short)4304)]
    [global::System.Runtime.InteropServices.GuidAttribute("FD72FAEA-E604-4D65-B8C2-52964CF48DC6")]
    public interface _Promozioni_Gruppi
    {
        /// <summary>
        /// Setter and getter of one COM property share a DispId, which is how late-bound callers
        /// pair a put with its get. SpecialName marks the pair as accessor methods. The value is
        /// passed by ref, so the caller must pass a variable, and the COM side can change that int.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027078)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        void set_id([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref int p0);

        /// <summary>
        /// Returns the property written by set_id. These DispIds belong to this interface only;
        /// _Promozioni_Testate gives its own id a different number.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027078)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        int get_id();

        /// <summary>
        /// idTestata is a 32-bit int passed by ref just like id, and its accessor pair has a DispId
        /// of its own, one below id's.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027077)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        void set_idTestata([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref int p0);

        [global::System.Runtime.InteropServices.DispIdAttribute(1745027077)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        int get_idTestata();

        /// <summary>
        /// The string is marshaled as a COM BSTR in both directions; a null string goes across as a
        /// null BSTR. Because it is ref, after the call the caller's variable holds whatever string
        /// the COM side left in it.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027076)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        void set_descrizione([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        /// <summary>
        /// The return value is marshaled from a BSTR; a null BSTR comes back as null, so callers
        /// should not assume a non-null string.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027076)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_descrizione();

        /// <summary>
        /// Priorita is a plain 32-bit int with no range declared here, so any bounds are whatever
        /// the COM object applies when it saves.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027075)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        void set_Priorita([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref int p0);

        [global::System.Runtime.InteropServices.DispIdAttribute(1745027075)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        int get_Priorita();

        /// <summary>
        /// DateTime crosses as an OLE Automation DATE, a floating-point day count with no time
        /// zone, so a value set with DateTimeKind.Utc is read back through get_DataCreaz with Kind
        /// Unspecified.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027074)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        void set_DataCreaz([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref System.DateTime p0);

        /// <summary>
        /// Returns the DATE converted back to a DateTime, with Kind Unspecified whatever kind was
        /// set.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027074)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        System.DateTime get_DataCreaz();

        /// <summary>
        /// DataAgg uses the same DATE marshaling as DataCreaz, so comparisons with local or UTC
        /// DateTime values must allow for the lost DateTimeKind.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        void set_DataAgg([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref System.DateTime p0);

        [global::System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        System.DateTime get_DataAgg();

        /// <summary>
        /// Same BSTR by-ref marshaling as descrizione; the caller's variable may hold a different
        /// string after the call.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027072)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        void set_UtenteUltimoAccesso([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        [global::System.Runtime.InteropServices.DispIdAttribute(1745027072)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_UtenteUltimoAccesso();

        /// <summary>
        /// init takes the record key by ref and reports its outcome as a bool, which COM interop
        /// marshals from a VARIANT_BOOL. A false result is an ordinary return value, not an
        /// exception, so callers must test it; only a failing HRESULT from the COM side surfaces as
        /// a COMException.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809351)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        bool init([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref int locId);

        /// <summary>
        /// Save takes no arguments, so whatever it stores comes from the object's own state, such
        /// as values written through the setters on this same instance. Its DispId, like init's,
        /// lies outside the range used by the property accessors.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809352)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        bool Save();

        /// <summary>
        /// isUsedOnDB takes the key by ref and answers with a bool. Its DispId skips one value
        /// after Save's, so the DispIds here are not consecutive and must be kept exactly as
        /// written rather than recomputed.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809354)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        bool isUsedOnDB([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref int locId);

        /// <summary>
        /// The key is In/Out, so the caller's variable may differ on return; pass a copy if the
        /// original value must stay intact after Delete.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809355)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        bool Delete([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref int locId);
    }

    /// <summary>
    /// Has the same shape as _Promozioni_Gruppi minus idTestata and Priorita, but with its own GUID
    /// and DispIds. An object obtained through one interface cannot be used through the other
    /// unless the COM object also exposes that GUID.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute((short)4304)]
    [global::System.Runtime.InteropServices.GuidAttribute("3BF3C67B-5044-4E0A-BAD6-D775C7590334")]
    public interface _Promozioni_Testate
    {
        /// <summary>
        /// Here id has DispId 1745027076, the number _Promozioni_Gruppi gives to descrizione. A
        /// late-bound call that reuses a DispId from the other interface would therefore reach a
        /// different property.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027076)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        void set_id([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref int p0);

        [global::System.Runtime.InteropServices.DispIdAttribute(1745027076)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        int get_id();

        /// <summary>
        /// descrizione uses the same BSTR by-ref marshaling as in _Promozioni_Gruppi, under this
        /// interface's own DispId.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027075)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        void set_descrizione([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        [global::System.Runtime.InteropServices.DispIdAttribute(1745027075)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_descrizione();

        /// <summary>
        /// The creation date crosses as an OLE Automation DATE and comes back with Kind
        /// Unspecified.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027074)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        void set_DataCreaz([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref System.DateTime p0);

        [global::System.Runtime.InteropServices.DispIdAttribute(1745027074)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        System.DateTime get_DataCreaz();

        [global::System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        void set_DataAgg([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref System.DateTime p0);

        [global::System.Runtime.InteropServices.DispIdAttribute(1745027073)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        System.DateTime get_DataAgg();

        /// <summary>
        /// Same by-ref BSTR marshaling as descrizione; set and get share one DispId.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1745027072)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        void set_UtenteUltimoAccesso([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string p0);

        [global::System.Runtime.InteropServices.DispIdAttribute(1745027072)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [global::System.Runtime.CompilerServices.SpecialNameAttribute]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        string get_UtenteUltimoAccesso();

        /// <summary>
        /// The record methods use the same by-ref key and VARIANT_BOOL result as in
        /// _Promozioni_Gruppi. Their DispIds start two lower, 1610809349 here against 1610809351
        /// there, so the two sets are not interchangeable.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809349)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        bool init([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref int locId);

        /// <summary>
        /// Like _Promozioni_Gruppi.Save, it takes no key, so it works only from state already held
        /// by this COM object.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809350)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        bool Save();

        /// <summary>
        /// The DispId again skips one after Save, matching the gap in _Promozioni_Gruppi.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809352)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        bool isUsedOnDB([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref int locId);

        /// <summary>
        /// The key is In/Out, so pass a copy if the caller's value must survive the call unchanged.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809353)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        bool Delete([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref int locId);
    }

    /// <summary>
    /// Has no properties, only methods, so any recipe data loaded through it stays inside the COM
    /// object between calls. It is dual by default like the other two interfaces, so method order
    /// must match the COM vtable.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute((short)4304)]
    [global::System.Runtime.InteropServices.GuidAttribute("A4478205-89A1-4271-9E5B-B3A953B60B49")]
    public interface _Ricettario
    {
        /// <summary>
        /// Takes nothing and returns nothing, so a caller learns of a failure only through a
        /// COMException raised from a failing HRESULT.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809345)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void loadRicette();

        /// <summary>
        /// Both the ingredient collection and the result are VBA.Collection objects marshaled as
        /// COM interface pointers. VBA collections are indexed from 1, and their items come back as
        /// object and must be cast. The argument is ref, so the caller's reference may point to a
        /// different collection after the call.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809346)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        VBA.Collection ricercaPietanze([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] ref VBA.Collection collezioneIngredienti);

        /// <summary>
        /// Both ids are In/Out ints, so the COM side can write back into idNewPietanza. Pass a
        /// variable and read it after the call rather than assuming it is unchanged; the bool
        /// result reports success as a VARIANT_BOOL.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809347)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        bool DuplicaRicetta([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref int idPietanzaDaDuplicare, [global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref int idNewPietanza);

        /// <summary>
        /// The count is a 16-bit short, so it ranges up to 32767, and callers storing it in an int
        /// widen it without loss. The dish id is passed by ref like every other key here.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(1610809348)]
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = global::System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        short getNrIngredientiAssociatiAPietanza([global::System.Runtime.InteropServices.InAttribute] [global::System.Runtime.InteropServices.OutAttribute] ref int locIdPietanza);
    }
}

#pragma warning restore 1591
